' Computes per-pixel climatologies of rainfall or evapotranspiration for each selected dekad or
' pentad, using the region's archived .bil grids and only the years picked in the form. For each
' period it lists that period's archive files and keeps those whose year (characters 4 to 7 of the
' name) is selected and whose grid lies in the region. It then runs the chosen summary method
' through ImageAlgebraFunctions. Non-trend methods yield one grid that is masked and written to
' the output folder. Trend yields r-squared, intercept and slope grids that are read back,
' optionally screened, masked and rewritten. One text log is opened before the period loop, gets
' an entry per period, and is closed at the end or at any early exit.
Imports System.IO
Imports gisfunctions
Imports gisfunctions.gisTypes

Partial Public Class frmClimatologicalAnalysis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads all its inputs from the form's wrapper properties (region, folder, time interval,
    ''' parameter, method, selected years and periods). Each run overwrites output grids with the
    ''' same names in the output folder.
    ''' </summary>
    Private Sub Analyze_RainfallDekadsOrPentadsWithDefaultDatasets()
        '***********************************************************************************************
        '*** This subroutine computes the climatology of rainfall or PET for the selected dekads or pentads.
        '***********************************************************************************************
        Dim i As Integer, strMessage As String, ProtectedMask As String, strTemp As String
        Dim dekad_ImageFile As String, year As Integer
        Dim regset As RegionSet
        Dim DataFolder As String, OutputFolder As String, NoDataValue As Integer
        Dim ArchiveFileMessageFile As String, OutputInfoFiles() As String, StrArcFile As String
        ' In the trend path x1, DekadEndRainfall and DekadStartRainfall hold the r-squared,
        ' intercept and slope grids. Every other method leaves its single result grid in
        ' ClimatologyToMask.
        Dim DekadStartRainfall(), DekadEndRainfall(), ClimatologyToMask() As Single, ProtectedMaskArray() As Byte
        Dim RainDekadDatasetFilesSet() As String, FileAllRainAggregatedSet() As String

        Dim x1() As Single, PrecipClimatologyToMask As String
        Dim DekadStartSeasonTotalsStreamFile As System.IO.FileStream, dekfileinfo As BilHeader
        Dim DekadStartandEndDataSigStream As StreamWriter
        Dim regioninfo As BilHeader, FileAllRain() As String
        Dim NumLoopCount As Integer, pentad As PentadDate
        Dim StrFileResults_Regress, StrFileResults_Intercept, StrFileResults_slope As String
        Dim YearStart As Integer, yr As Integer, sr As Integer, count As Integer
        Dim NumSelectedYearsToAnalyze As Integer, YearFound As Boolean
        Dim FileAllRain_TEMP() As String, YearIndx As Integer
        Dim DekPntstr() As String, k As Integer
        Dim DekPnts As String, FileAllRainPETFiles() As String
        Dim ImgAlgFunc_Regression As ImageAlgebraFunctions, idx As Integer
        Dim ImgAlgFunc_PercentileToValue As ImageAlgebraFunctions
        Dim Raindekmeanobjalg, Raindekmedianobjalg, Raindekstdevobjalg, Raindekrangeobjalg, Raindekcountobjalg As ImageAlgebraFunctions
        Dim pct As Double
        Dim SeasonTotalsRaindekDatasetFilesSet() As String, SelectedDekDate As DekDate
        Dim y As Integer
        Dim k1 As Integer, j As Integer, l As Integer, m0 As Integer
        ' Holds the year of each file kept for the current period, in the same order as
        ' FileAllRainAggregatedSet. It gives the regression its x values and the log its list of
        ' years.
        Dim SelectedDecades_forClimatology() As Integer

        ' At least two years and at least one period must be selected. Otherwise only the prompts
        ' in the Else branch run.
        If (Me.lstYearsSelectedItemsCount >= 2 And Me.ListBox1SelectedItemsCount > 0) Then
            FileAllRainAggregatedSet = Nothing
            RainDekadDatasetFilesSet = Nothing
            FileAllRainPETFiles = Nothing
            FileAllRain_TEMP = Nothing
            SeasonTotalsRaindekDatasetFilesSet = Nothing
            ClimatologyToMask = Nothing
            StrArcFile = ""
            ' The region set supplies the archive data folder, the default mask and the vector
            ' layers drawn under each map.
            regset = WRSI.ReadARegion(Me.cmbRegionText)
            ' Stays 0 until a method branch sets it to -9999. The masking and trend screening
            ' below write whatever value it holds at that point.
            NoDataValue = 0

            OutputFolder = Me.txtOutputFolderText
            ' The trailing backslash lets the output file names below be joined straight onto the
            ' folder.
            If OutputFolder.EndsWith("\") = False Then OutputFolder = OutputFolder & "\"

            DataFolder = regset.WRSIDataFolder

            ' The time interval is compared in lower case, while the parameter text must match
            ' exactly. For a dekad rainfall run, a region folder X becomes X\PPT\. Any other
            ' parameter text leaves DataFolder as the region folder itself.
            If Me.cmbTimeIntervalText.ToLower = "dekad" Then
                If Me.cmbAnalysisParameterText = "Rainfall" Then
                    DataFolder = DataFolder & "\PPT\"
                ElseIf Me.cmbAnalysisParameterText = "Evapotranspiration" Then
                    DataFolder = DataFolder & "\PET\"
                End If
            ElseIf Me.cmbTimeIntervalText.ToLower = "pentad" Then
                If Me.cmbAnalysisParameterText = "Rainfall" Then
                    DataFolder = DataFolder & "\Pentadal\PPT\"
                ElseIf Me.cmbAnalysisParameterText = "Evapotranspiration" Then
                    DataFolder = DataFolder & "\Pentadal\PET\"
                End If
            End If

            ' When the chosen archive folder does not exist, the routine ends here with no log and
            ' no message.
            If Directory.Exists(DataFolder) = True Then
                ArchiveFileMessageFile = Me.txtOutputFolderText & "\output_info"

                ' The log name gets a number equal to the count of files already matching
                ' *output_info* in the output folder. With three such files, the new log is
                ' output_info3.txt.
                OutputInfoFiles = Directory.GetFiles(Me.txtOutputFolderText, "*output_info*")

                If IsNothing(OutputInfoFiles) = False Then
                    ArchiveFileMessageFile = ArchiveFileMessageFile & (OutputInfoFiles.GetUpperBound(0) + 1) & ".txt"
                Else
                    ArchiveFileMessageFile = ArchiveFileMessageFile & "1.txt"
                End If

                ' FileMode.Create replaces any file of the same name. The writer stays open across
                ' all periods and is closed after the loop or when the run stops early.
                DekadStartSeasonTotalsStreamFile = New FileStream(ArchiveFileMessageFile, FileMode.Create)
                ' All log text goes through this writer. Every early exit below closes it so that
                ' entries already written for earlier periods are flushed to disk.
                DekadStartandEndDataSigStream = New StreamWriter(DekadStartSeasonTotalsStreamFile)

                '**** Read info from gridded precipitation descriptor files
                regioninfo = WRSI.GetHeaderFromRegionSet(regset)

                ' NumLoopCount is the number of selected periods and is the divisor for the
                ' progress bar. regioninfo, read just above, is passed to every image operation
                ' and write, so all outputs share the region's grid.
                NumLoopCount = Me.ListBox1SelectedItemsCount
                progRainfallAnalysisProgress_Value = 0

                ' Each pass handles one selected period: it gathers files, computes the chosen
                ' statistic, masks it, writes it, optionally maps it, and appends a log entry.
                For i = 0 To Me.ListBox1SelectedItemsCount - 1 'Loop through the selected dekads in the list box
                    If Me.cmbTimeIntervalText.ToLower = "dekad" Then
                        Dim DekadPntstrs1(0) As String
                        DekadPntstrs1(0) = "_Dek"
                        ' An item such as Mar_Dek2 splits on _Dek into Mar and 2. The month name
                        ' is converted with MMM2MM and the second part is the period within the
                        ' month.
                        DekPntstr = Me.ListBox1SelectedItems(i).ToString.Split(DekadPntstrs1, StringSplitOptions.RemoveEmptyEntries)
                        ' A fixed year of 2000 is used to build the date. The period number from
                        ' YMK2EK becomes the text DekPnts, which is the suffix of both the archive
                        ' search pattern and the output names.
                        SelectedDekDate = DateFunctions.MakeDekDate(DekPntstr(1), DateFunctions.MMM2MM(DekPntstr(0)), 2000)
                        DekPnts = ProgrammingUtilities.justify2digitstr(DateFunctions.YMK2EK(SelectedDekDate))
                    ElseIf Me.cmbTimeIntervalText.ToLower = "pentad" Then
                        Dim DekadPntstrs1(0) As String
                        DekadPntstrs1(0) = "_Pen"
                        ' Pentad items are split on _Pen in the same way, and YMP2PT gives the
                        ' period number.
                        DekPntstr = Me.ListBox1SelectedItems(i).ToString.Split(DekadPntstrs1, StringSplitOptions.RemoveEmptyEntries)
                        pentad = DateFunctions.MakePentadDate(DekPntstr(1), DateFunctions.MMM2MM(DekPntstr(0)), 2000)
                        DekPnts = ProgrammingUtilities.justify2digitstr(DateFunctions.YMP2PT(pentad))
                    End If

                    '**** We have to read in all the avalilable files for this dekad and then loop through them and LIMIT ANALYSIS TO ONLY SELECTED YEARS
                    '**** Tag all files of interest (Rainfall or PET files for the current dekad
                    ' be sure that parameter selected is rainfall or evapotranspiration because estimates for each of these are done
                    If Me.cmbAnalysisParameterText = "Rainfall" Then
                        ' The pattern is the parameter prefix, four more characters and then
                        ' DekPnts. With DekPnts 05 it finds names such as ppt200305.bil, whose
                        ' characters 4 to 7 are the year.
                        FileAllRain = Directory.GetFiles(DataFolder, "ppt????" & DekPnts & ".bil")
                    ElseIf Me.cmbAnalysisParameterText = "Evapotranspiration" Then
                        FileAllRain = Directory.GetFiles(DataFolder, "pet????" & DekPnts & ".bil")
                    End If

                    '**** Reduce the above list into only files for years that are selected  (boils down number of dates)
                    FileAllRainPETFiles = Nothing
                    ' Keeps only the archive files whose year is among the selected years. count
                    ' is the next free slot in FileAllRainPETFiles.
                    count = 0
                    For sr = 0 To FileAllRain.GetUpperBound(0)
                        YearFound = False
                        '************** do the below part if we have dekad or pentad file that matches the year we are looking for (searching for in Years ListBox1SelectedItems
                        year = CInt(Mid(IO.Path.GetFileName(FileAllRain(sr)), 4, 4))
                        ' Linear search through the selected years. The search stops at the first
                        ' match.
                        For yr = 0 To lstYearsSelectedItemsCount - 1
                            YearStart = CInt(lstYearsSelectedItems(yr).ToString)
                            If year = YearStart Then
                                YearFound = True
                                Exit For
                            End If
                        Next
                        '****************************
                        If YearFound = True Then
                            ' The list grows by one slot for each match. If nothing matches,
                            ' FileAllRainPETFiles stays Nothing, which the check below relies on.
                            ReDim Preserve FileAllRainPETFiles(count)
                            FileAllRainPETFiles(count) = FileAllRain(sr)
                            count = count + 1
                        End If
                    Next

                    '''***** Separate out the list of all precipitation / PET files for a particular dekad into those which are for only the specified region
                    YearIndx = -1
                    ReDim FileAllRain_TEMP(0)

                    ' If none of the selected years has a file for this period, the log is closed
                    ' and the whole routine stops. Periods later in the list are not processed,
                    ' and entries for earlier periods remain in the log.
                    If IsNothing(FileAllRainPETFiles) Then
                        MsgBox("No data was specified. The dates you specified may not have any data. Please re-specify.", MsgBoxStyle.Information, "No data")
                        DekadStartandEndDataSigStream.Close()
                        Exit Sub
                    End If
                    For j = 0 To FileAllRainPETFiles.GetUpperBound(0)
                        dekfileinfo = MapIO.ReadBil_HeaderFile(FileAllRainPETFiles(j))
                        ' A second filter keeps only the files that IsBilInRegion accepts for the
                        ' chosen region. YearIndx ends as the upper bound of FileAllRain_TEMP, or
                        ' -1 if no file passed.
                        If GISfuncs.IsBilInRegion(FileAllRainPETFiles(j), cmbRegionText) = True Then
                            YearIndx = YearIndx + 1
                            ReDim Preserve FileAllRain_TEMP(YearIndx)
                            FileAllRain_TEMP(YearIndx) = FileAllRainPETFiles(j)
                        End If
                    Next

                    ' The ReDim above leaves FileAllRain_TEMP with one empty slot even when no
                    ' file qualifies, so YearIndx rather than the array size shows an empty
                    ' result.
                    If YearIndx = -1 Then
                        MsgBox("No data was specified. The dates you specified may not have any data. Please re-specify.", MsgBoxStyle.Information, "No data")
                        DekadStartandEndDataSigStream.Close()
                        Exit Sub
                    End If
                    ' Reads each kept file's year again from its name. With files for 2001, 2003
                    ' and 2004 the array becomes {2001, 2003, 2004}.
                    ReDim SelectedDecades_forClimatology(FileAllRain_TEMP.GetUpperBound(0))

                    For k1 = 0 To FileAllRain_TEMP.GetUpperBound(0)
                        SelectedDecades_forClimatology(k1) = CInt(Mid(System.IO.Path.GetFileName(FileAllRain_TEMP(k1)), 4, 4))
                    Next

                    If IsNothing(FileAllRain_TEMP) = False And IsNothing(Me.lstYears.SelectedIndices) = False Then
                        ' YearIndx is the upper bound of FileAllRain_TEMP, so every file that
                        ' passed both filters is copied into FileAllRainAggregatedSet.
                        NumSelectedYearsToAnalyze = YearIndx
                        ReDim FileAllRainAggregatedSet(NumSelectedYearsToAnalyze)
                        For k1 = 0 To NumSelectedYearsToAnalyze
                            FileAllRainAggregatedSet(k1) = FileAllRain_TEMP(k1)
                        Next
                        strTemp = Me.cmbAnalysisMethodText
                        ' The method is chosen by exact text. The result array and NoDataValue are
                        ' set inside each branch and used after the Select.
                        Select Case strTemp
                            Case Is = "Average"
                                '**** Work with meteorological data
                                Raindekmeanobjalg = New ImageAlgebraFunctions

                                If Me.cmbAnalysisParameterSelectedIndex = 0 Then
                                    StrArcFile = OutputFolder & "ppt" & DekPnts & ".bil"
                                    dekad_ImageFile = "ppt" & DekPnts & ".bil"
                                Else
                                    StrArcFile = OutputFolder & "pet" & DekPnts & ".bil"
                                    dekad_ImageFile = "pet" & DekPnts & ".bil"
                                End If
                                ' ClimatologyToMask comes back holding the per-pixel average. It
                                ' is masked and written to StrArcFile after the Select. -9999 is
                                ' the no-data value passed to the operation and used in every
                                ' later step.
                                ImageAlgebraFunctions.ImageListFunctionsNew(FileAllRainAggregatedSet, "average", ClimatologyToMask, _
                                                                           StrArcFile, regioninfo, -9999, _
                                                                           -9999, -9999, _
                                                                           50, False, _
                                                                           False)
                                NoDataValue = -9999

                                ' The unmasked average is also written into the archive data
                                ' folder as ppt or pet followed by DekPnts, before the protected
                                ' mask is applied below. Only the Average branch does this.
                                If chkUpdateRegionChecked = True Then  'Activated by default datasets
                                    'the input "ClimatologyToMask" file is float. The previous images read are float hence remain as float
                                    MapIO.WriteArrayToOptimumIntBilFile(DataFolder & dekad_ImageFile, ClimatologyToMask, regioninfo)
                                End If

                            ' Median, Standard Deviation, Range and Count follow the Average
                            ' pattern. They differ only in the operation string and the file
                            ' suffix (_medn, _stddev, _range, _count), and they do not write to
                            ' the archive.
                            Case Is = "Median"
                                '**** Work with meteorological data
                                Raindekmedianobjalg = New ImageAlgebraFunctions
                                If Me.cmbAnalysisParameterSelectedIndex = 0 Then
                                    StrArcFile = OutputFolder & "ppt_medn" & DekPnts & ".bil"
                                Else
                                    StrArcFile = OutputFolder & "pet_medn" & DekPnts & ".bil"
                                End If
                                ImageAlgebraFunctions.ImageListFunctionsNew(FileAllRainAggregatedSet, "median", ClimatologyToMask, _
                                                                           StrArcFile, regioninfo, -9999, _
                                                                           -9999, -9999, _
                                                                           50, False, _
                                                                           False)

                                NoDataValue = -9999

                            Case Is = "Standard Deviation"
                                '**** Work with meteorological data
                                Raindekstdevobjalg = New ImageAlgebraFunctions
                                If Me.cmbAnalysisParameterSelectedIndex = 0 Then
                                    StrArcFile = OutputFolder & "ppt_stddev" & DekPnts & ".bil"
                                Else
                                    StrArcFile = OutputFolder & "pet_stddev" & DekPnts & ".bil"
                                End If
                                ImageAlgebraFunctions.ImageListFunctionsNew(FileAllRainAggregatedSet, "stddev", ClimatologyToMask, _
                                                                           StrArcFile, regioninfo, -9999, _
                                                                           -9999, -9999, _
                                                                           50, False, _
                                                                           False)

                                NoDataValue = -9999

                            Case Is = "Range"
                                '**** Work with meteorological data
                                Raindekrangeobjalg = New ImageAlgebraFunctions
                                If Me.cmbAnalysisParameterSelectedIndex = 0 Then
                                    StrArcFile = OutputFolder & "ppt_range" & DekPnts & ".bil"
                                Else
                                    StrArcFile = OutputFolder & "pet_range" & DekPnts & ".bil"
                                End If
                                ImageAlgebraFunctions.ImageListFunctionsNew(FileAllRainAggregatedSet, "range", ClimatologyToMask, _
                                                                           StrArcFile, regioninfo, -9999, _
                                                                           -9999, -9999, _
                                                                           50, False, _
                                                                           False)

                                NoDataValue = -9999

                            Case Is = "Count"
                                '**** Work with meteorological data
                                Raindekcountobjalg = New ImageAlgebraFunctions
                                If Me.cmbAnalysisParameterSelectedIndex = 0 Then
                                    StrArcFile = OutputFolder & "ppt_count" & DekPnts & ".bil"
                                Else
                                    StrArcFile = OutputFolder & "pet_count" & DekPnts & ".bil"
                                End If
                                ImageAlgebraFunctions.ImageListFunctionsNew(FileAllRainAggregatedSet, "count", ClimatologyToMask, _
                                                                           StrArcFile, regioninfo, -9999, _
                                                                           -9999, -9999, _
                                                                           50, False, _
                                                                           False)

                                NoDataValue = -9999

                            Case Is = "Coefficient of Variation"
                                '**** Work with meteorological data
                                Dim RainAvg(), RainStDev() As Single
                                Dim RainCountobjalg As ImageAlgebraFunctions
                                RainAvg = Nothing
                                RainStDev = Nothing
                                RainCountobjalg = New ImageAlgebraFunctions

                                If Me.cmbAnalysisParameterSelectedIndex = 0 Then
                                    StrArcFile = OutputFolder & "ppt_cv" & DekPnts & ".bil"
                                Else
                                    StrArcFile = OutputFolder & "pet_cv" & DekPnts & ".bil"
                                End If

                                ' Standard deviation and average are computed separately, then
                                ' combined pixel by pixel below. Both calls receive the CV file
                                ' name. What is finally written there is the CV grid, after
                                ' masking.
                                ImageAlgebraFunctions.ImageListFunctionsNew(FileAllRainAggregatedSet, "stddev", RainStDev, _
                                                                           StrArcFile, regioninfo, -9999, _
                                                                           -9999, -9999, 50, False, False)

                                ImageAlgebraFunctions.ImageListFunctionsNew(FileAllRainAggregatedSet, "average", RainAvg, _
                                                                           StrArcFile, regioninfo, -9999, _
                                                                           -9999, -9999, 50, False, False)

                                ' The CV grid is sized from the standard deviation grid, and the
                                ' average grid is indexed with the same positions. Both come from
                                ' the same file list and region header.
                                ReDim ClimatologyToMask(RainStDev.GetUpperBound(0))
                                For k = 0 To RainStDev.GetUpperBound(0)
                                    If RainStDev(k) <> -9999 And RainAvg(k) <> 0 Then
                                        ' The coefficient of variation is a percentage: a standard
                                        ' deviation of 12 over an average of 40 gives 30. Pixels
                                        ' with a no-data standard deviation or an average of 0
                                        ' are set to -9999.
                                        ClimatologyToMask(k) = (RainStDev(k) * 100) / RainAvg(k)
                                    Else
                                        ClimatologyToMask(k) = -9999
                                    End If
                                Next
                                NoDataValue = -9999

                            Case Is = "Trend"
                                '''**** Work with meteorological data
                                Dim TrendXArray() As Double

                                TrendXArray = Nothing ''values of x on which regression is performed
                                ReDim TrendXArray(SelectedDecades_forClimatology.Length)
                                ' Element 0 stays 0, and the years of the files used fill elements
                                ' 1 to n in file order.
                                For idx = 1 To SelectedDecades_forClimatology.Length
                                    TrendXArray(idx) = SelectedDecades_forClimatology(idx - 1)
                                Next

                                ' ImageRegression writes its results under OutputFolder using the
                                ' base name given. With DekPnts 05 and rainfall, the base name is
                                ' ppt05, and the grids ppt05_r2.bil, ppt05_int.bil and
                                ' ppt05_slp.bil are read back after the Select.
                                ImgAlgFunc_Regression = New ImageAlgebraFunctions
                                If Me.cmbAnalysisParameterSelectedIndex = 0 Then
                                    PrecipClimatologyToMask = "ppt" & DekPnts
                                    ImageAlgebraFunctions.ImageRegression(FileAllRainAggregatedSet, TrendXArray, _
                                                              OutputFolder, PrecipClimatologyToMask, _
                                                            regioninfo, True, -9999, _
                                                            -9999, -9999, _
                                                            50)
                                Else
                                    PrecipClimatologyToMask = "pet" & DekPnts
                                    ImageAlgebraFunctions.ImageRegression(FileAllRainAggregatedSet, TrendXArray, _
                                                            OutputFolder, PrecipClimatologyToMask, _
                                                            regioninfo, True, -9999, _
                                                            -1, -9999, _
                                                            50)
                                End If
                                NoDataValue = -9999
                            Case Is = "Percentiles"
                                ' An empty percentile box stops the run with a prompt, and so does
                                ' text that CDbl cannot convert.
                                If Me.txtPercentileText <> "" Then
                                    Try
                                        pct = CDbl(Me.txtPercentileText)
                                        ImgAlgFunc_PercentileToValue = New ImageAlgebraFunctions
                                        If Me.cmbAnalysisParameterSelectedIndex = 0 Then
                                            ' CInt rounds half to even, so a percentile of 90
                                            ' gives ppt_pctl90 followed by DekPnts, and 12.5 gives
                                            ' ppt_pctl12. Two percentiles that round to the same
                                            ' integer write to the same file.
                                            StrArcFile = OutputFolder & "ppt_pctl" & CInt(pct) & DekPnts & ".bil"
                                        Else
                                            StrArcFile = OutputFolder & "pet_pctl" & CInt(pct) & DekPnts & ".bil"
                                        End If
                                        ImageAlgebraFunctions.ImagePercentileToQuantity(FileAllRainAggregatedSet, pct, _
                                                            ClimatologyToMask, StrArcFile, regioninfo, _
                                                            -9999, -9999, _
                                                            -9999, 50, _
                                                            False, False)
                                        NoDataValue = -9999
                                    Catch ex As Exception
                                        MsgBox("Please type a valid percentile that you want to estimate", MsgBoxStyle.Exclamation, "Missing Information")
                                        Me.txtPercentile.Focus()
                                        DekadStartandEndDataSigStream.Close()
                                        Exit Sub
                                    End Try
                                Else
                                    MsgBox("Please type a valid percentile that you want to estimate", MsgBoxStyle.Exclamation, "Missing Information")
                                    Me.txtPercentile.Focus()
                                    DekadStartandEndDataSigStream.Close()
                                    Exit Sub
                                End If
                        End Select
                        ' Trend results are loaded into x1 (r-squared), DekadEndRainfall
                        ' (intercept) and DekadStartRainfall (slope). They are screened and
                        ' masked, then rewritten under the same names.
                        If Me.cmbAnalysisMethodText = "Trend" Then
                            StrFileResults_Regress = OutputFolder & PrecipClimatologyToMask & "_r2.bil"
                            StrFileResults_Intercept = OutputFolder & PrecipClimatologyToMask & "_int.bil"
                            StrFileResults_slope = OutputFolder & PrecipClimatologyToMask & "_slp.bil"
                            MapIO.ReadAnyBilImageTo1D_FloatArray(StrFileResults_Regress, x1)
                            MapIO.ReadAnyBilImageTo1D_FloatArray(StrFileResults_Intercept, DekadEndRainfall)
                            MapIO.ReadAnyBilImageTo1D_FloatArray(StrFileResults_slope, DekadStartRainfall)

                            ' The smart trend filter multiplies both text boxes by 100. With a
                            ' minimum R2 of 0.6 and a maximum slope of 0.05, a pixel keeps its
                            ' slope only if r-squared is at least 60 and the absolute slope is at
                            ' most 5. Otherwise only the slope is set to NoDataValue, and
                            ' r-squared and intercept are left as they were.
                            If chkSmartTrendChecked = True Then
                                Dim R2, SlopePercent As Double
                                R2 = CDbl(txtMinR2Text) * 100
                                SlopePercent = CDbl(txtMaxSlopeText) * 100
                                For l = 0 To DekadStartRainfall.GetUpperBound(0)
                                    If Not (x1(l) >= R2 And Math.Abs(DekadStartRainfall(l)) <= SlopePercent) Then
                                        DekadStartRainfall(l) = NoDataValue
                                    End If
                                Next
                            End If
                            '''****** Screen trend map for pixels outside defined clipping region
                            If regset.RegionName = WRSI.UserModelSettings.AnalysisRegion And WRSI.UserModelSettings.UseDefaultMask = False Then
                                ProtectedMask = WRSI.UserModelSettings.MaskName
                            Else
                                ProtectedMask = regset.defaultMaskName
                            End If
                            If System.IO.File.Exists(ProtectedMask) = True Then
                                ' The mask is clipped and resampled to regioninfo, so its index
                                ' lines up pixel for pixel with the result arrays.
                                ' ProtectedMaskArray is declared outside the period loop, so a
                                ' mask read in an earlier period still applies if the file is
                                ' missing later.
                                MapIO.ReadClipResampleAnyBilImageTo1DArray(ProtectedMask, regioninfo, ProtectedMaskArray, 101, 255, 0)
                            End If
                            If IsNothing(ProtectedMaskArray) = False Then
                                For m0 = 0 To ProtectedMaskArray.GetUpperBound(0)
                                    ' A zero mask pixel sets all three trend grids to NoDataValue
                                    ' at that position.
                                    If ProtectedMaskArray(m0) = 0 Then
                                        x1(m0) = NoDataValue
                                        DekadEndRainfall(m0) = NoDataValue
                                        DekadStartRainfall(m0) = NoDataValue
                                    End If
                                Next
                            End If

                            ' Overwrites the grids that ImageRegression produced with their
                            ' screened and masked versions.
                            MapIO.WriteArrayToOptimumIntBilFile(StrFileResults_Regress, x1, regioninfo)
                            MapIO.WriteArrayToOptimumIntBilFile(StrFileResults_Intercept, DekadEndRainfall, regioninfo)
                            MapIO.WriteArrayToOptimumIntBilFile(StrFileResults_slope, DekadStartRainfall, regioninfo)

                            ' Palettes: count100 for r-squared, count1000 for the intercept and
                            ' count_500to500 for the slope.
                            Dim DekadStartSeasonTotalsClr As String = WRSI.ProgramApplicationDataDirectory & "colors\count100.clr"
                            Dim DekadStartRainfallClr1000 As String = WRSI.ProgramApplicationDataDirectory & "colors\count1000.clr"
                            Dim rainfallDekadStartRainfallClr As String = WRSI.ProgramApplicationDataDirectory & "colors\count_500to500.clr"

                            ' Trend maps are shown only when a single period is selected. With
                            ' smart trend the order is r-squared, intercept, slope. Otherwise it
                            ' is slope, intercept, r-squared.
                            If ListBox1SelectedItemsCount = 1 Then
                                If chkSmartTrendChecked = True Then
                                    ' Each map is built on a fresh display: clear the displays,
                                    ' create one, then copy the region's vector layers from index
                                    ' 1 upward with their first graphic. Index 0 of VectorMaps is
                                    ' not filled.
                                    ClearFreeMapDisplays()
                                    Dim nvector As Integer = regset.defaultMapFile.GetUpperBound(0)
                                    Dim idx1 As Integer = CreateNewFreeMapDisplay()
                                    ReDim FreeMapDisplays(idx1).VectorMaps(nvector)
                                    For k = 1 To nvector
                                        FreeMapDisplays(idx1).VectorMaps(k) = regset.defaultMapFile(k)
                                        ReDim FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1)
                                        FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1) = regset.defaultMapFile(k).MapGraphics(1)
                                    Next
                                    DisplayFreeMapGraphic(FreeMapDisplays(idx1), StrFileResults_Regress, DekadStartSeasonTotalsClr, False, False, regset.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                    ClearFreeMapDisplays()
                                    idx1 = CreateNewFreeMapDisplay()
                                    ReDim FreeMapDisplays(idx1).VectorMaps(nvector)
                                    For k = 1 To nvector
                                        FreeMapDisplays(idx1).VectorMaps(k) = regset.defaultMapFile(k)
                                        ReDim FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1)
                                        FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1) = regset.defaultMapFile(k).MapGraphics(1)
                                    Next
                                    DisplayFreeMapGraphic(FreeMapDisplays(idx1), StrFileResults_Intercept, DekadStartRainfallClr1000, False, False, regset.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                    ClearFreeMapDisplays()
                                    idx1 = CreateNewFreeMapDisplay()
                                    ReDim FreeMapDisplays(idx1).VectorMaps(nvector)
                                    For k = 1 To nvector
                                        FreeMapDisplays(idx1).VectorMaps(k) = regset.defaultMapFile(k)
                                        ReDim FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1)
                                        FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1) = regset.defaultMapFile(k).MapGraphics(1)
                                    Next
                                    DisplayFreeMapGraphic(FreeMapDisplays(idx1), StrFileResults_slope, rainfallDekadStartRainfallClr, True, False, regset.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                Else

                                    ClearFreeMapDisplays()
                                    Dim idx1 As Integer = CreateNewFreeMapDisplay()
                                    Dim nvector As Integer = regset.defaultMapFile.GetUpperBound(0)
                                    ReDim FreeMapDisplays(idx1).VectorMaps(nvector)
                                    For k = 1 To nvector
                                        FreeMapDisplays(idx1).VectorMaps(k) = regset.defaultMapFile(k)
                                        ReDim FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1)
                                        FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1) = regset.defaultMapFile(k).MapGraphics(1)
                                    Next
                                    DisplayFreeMapGraphic(FreeMapDisplays(idx1), StrFileResults_slope, rainfallDekadStartRainfallClr, False, False, regset.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                    ClearFreeMapDisplays()
                                    idx1 = CreateNewFreeMapDisplay()
                                    ReDim FreeMapDisplays(idx1).VectorMaps(nvector)
                                    For k = 1 To nvector
                                        FreeMapDisplays(idx1).VectorMaps(k) = regset.defaultMapFile(k)
                                        ReDim FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1)
                                        FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1) = regset.defaultMapFile(k).MapGraphics(1)
                                    Next
                                    DisplayFreeMapGraphic(FreeMapDisplays(idx1), StrFileResults_Intercept, DekadStartRainfallClr1000, False, False, regset.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                    ClearFreeMapDisplays()
                                    idx1 = CreateNewFreeMapDisplay()
                                    ReDim FreeMapDisplays(idx1).VectorMaps(nvector)
                                    For k = 1 To nvector
                                        FreeMapDisplays(idx1).VectorMaps(k) = regset.defaultMapFile(k)
                                        ReDim FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1)
                                        FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1) = regset.defaultMapFile(k).MapGraphics(1)
                                    Next
                                    DisplayFreeMapGraphic(FreeMapDisplays(idx1), StrFileResults_Regress, DekadStartSeasonTotalsClr, True, False, regset.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                End If
                            End If
                        Else
                            ' Non-trend maps default to the rainfall palette. Standard Deviation,
                            ' Range, Count and Coefficient of Variation switch to count.clr, while
                            ' Average, Median and Percentiles keep pptClr for both parameters.
                            Dim rainfallClr As String = WRSI_Specific_Graphics_Declarations.pptClr

                            '' The GIS color pallete for visualization is chosen based on the summary operator
                            Select Case Me.cmbAnalysisMethodText
                                Case Is = "Standard Deviation", "Range", "Count"
                                    rainfallClr = WRSI.ProgramApplicationDataDirectory & "colors\count.clr"
                                Case Is = "Coefficient of Variation"
                                    rainfallClr = WRSI.ProgramApplicationDataDirectory & "colors\count.clr"
                            End Select
                            ' Same mask choice as in the trend path. A zero mask pixel sets the
                            ' single result grid to NoDataValue.
                            If regset.RegionName = WRSI.UserModelSettings.AnalysisRegion And WRSI.UserModelSettings.UseDefaultMask = False Then
                                ProtectedMask = WRSI.UserModelSettings.MaskName
                            Else
                                ProtectedMask = regset.defaultMaskName
                            End If
                            If System.IO.File.Exists(ProtectedMask) = True Then
                                MapIO.ReadClipResampleAnyBilImageTo1DArray(ProtectedMask, regioninfo, ProtectedMaskArray, 101, 255, 0)
                            End If
                            If IsNothing(ProtectedMaskArray) = False Then
                                For m0 = 0 To ProtectedMaskArray.GetUpperBound(0)
                                    If ProtectedMaskArray(m0) = 0 Then
                                        ClimatologyToMask(m0) = NoDataValue
                                    End If
                                Next
                            End If

                            ' Writes the masked result to StrArcFile, the name chosen by the
                            ' method branch.
                            MapIO.WriteArrayToOptimumIntBilFile(StrArcFile, ClimatologyToMask, regioninfo)

                            ' The condition reduces to chkSeasonalTotalsChecked being set, or
                            ' exactly one selected period. In that case the result is drawn with
                            ' the region's vector layers.
                            If Me.chkSeasonalTotalsChecked = True Or (Me.chkSeasonalTotalsChecked = False And Me.ListBox1SelectedItemsCount = 1) Then
                                ClearFreeMapDisplays()
                                Dim idx1 As Integer = CreateNewFreeMapDisplay()
                                Dim nvector As Integer = regset.defaultMapFile.GetUpperBound(0)
                                ReDim FreeMapDisplays(idx1).VectorMaps(nvector)
                                For k = 1 To nvector
                                    FreeMapDisplays(idx1).VectorMaps(k) = regset.defaultMapFile(k)
                                    ReDim FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1)
                                    FreeMapDisplays(idx1).VectorMaps(k).MapGraphics(1) = regset.defaultMapFile(k).MapGraphics(1)
                                Next
                                DisplayFreeMapGraphic(FreeMapDisplays(idx1), StrArcFile, rainfallClr, True, False, regset.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                            End If
                        End If
                    End If
                    ' CInt drops the leading zero from DekPnts. An Average run for dekad 05 over
                    ' 2001 and 2003 logs "Average calculated for dekad 5 using years: 2001, 2003".
                    strMessage = cmbAnalysisMethodText & " calculated for " & Me.cmbTimeIntervalText.ToLower & " " & CInt(DekPnts) & " using years: "
                    ' Every year except the last is followed by a comma, and the last one is added
                    ' alone with a line break.
                    For y = 0 To SelectedDecades_forClimatology.GetUpperBound(0) - 1
                        strMessage = strMessage & SelectedDecades_forClimatology(y) & ", "
                    Next
                    strMessage = strMessage & SelectedDecades_forClimatology(SelectedDecades_forClimatology.GetUpperBound(0)) & vbNewLine

                    ' Trend entries list the three regression grids. Other methods list their
                    ' single output grid.
                    If Me.cmbAnalysisMethodText = "Trend" Then   'for trend make all files
                        strMessage = strMessage & "Created files " & vbNewLine
                        strMessage = strMessage & "R-squared image: " & StrFileResults_Regress & vbNewLine
                        strMessage = strMessage & "Slope (trend) image: " & StrFileResults_slope & vbNewLine
                        strMessage = strMessage & "Intercept image: " & StrFileResults_Intercept & vbNewLine
                    Else  ' for others, make only a single climatology file (Eg average)
                        strMessage = strMessage & "Created file: " & vbNewLine & StrArcFile & vbNewLine
                    End If

                    ' This line is added whenever chkUpdateRegionChecked is set, whatever the
                    ' method.
                    If chkUpdateRegionChecked = True Then  'Activated by default datasets
                        strMessage = strMessage & "Updated GeoCLIM archives with average " & "calculated for " & Me.cmbTimeIntervalText.ToLower & " " & CInt(DekPnts) & vbNewLine
                    End If

                    DekadStartandEndDataSigStream.Write(strMessage)

                    ' With three selected periods the progress goes 33.3, 66.7, then 100 after
                    ' each period finishes.
                    progRainfallAnalysisProgress_Value = 100 * (i + 1) / NumLoopCount
                Next

                ' Closing the writer flushes every period's entry to the log before the completion
                ' message names it.
                DekadStartandEndDataSigStream.Close()

                progRainfallAnalysisProgress_Value = 100
                MsgBox("Process complete. See log file" & ArchiveFileMessageFile, MsgBoxStyle.Information, "GeoCLIM: Process complete")

            End If
        Else
            ' Each prompt appears only for a list with nothing selected in it.
            If Me.lstYearsSelectedItemsCount = 0 Then
                MsgBox("Please select the years you wish to analyze. The data cannot be analyzed before selecting years", MsgBoxStyle.Exclamation, "Select analysis years")
            End If

            If Me.ListBox1SelectedItemsCount = 0 Then
                MsgBox("Please select the dekads you wish to analyze. The data cannot be analyzed before selecting dekads", MsgBoxStyle.Exclamation, "Select analysis dekads")
            End If
        End If
    End Sub

End Class
