Imports System.Reflection
Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Analysis and grid tools run the way their menu items start them, on small grids whose results
''' are worked out by hand in each test.
''' </summary>
Public Class AnalysisToolTests

    ''' <summary>
    ''' The trailing separator lets file names be joined by plain concatenation, as every Dir &amp;
    ''' name below does.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "analysistests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

    ''' <summary>
    ''' The regions folder makes the temporary folder pass as a workspace; pointing both program
    ''' directories at it sends every settings and data file the tests read or write there, and
    ''' KEYWORDS becomes a one-element array of empty entries.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Dir & "regions")
        WRSI.ProgramSettingsFilesDirectory = Dir
        WRSI.ProgramApplicationDataDirectory = Dir
        WRSI.KEYWORDS = New DictionaryEntry(0) {}
    End Sub

    Private Function WriteGrid(ByVal name As String, ByVal cells As Array, ByVal ncols As Integer) As String
        ' The header puts the top row's centre at y 0.5 and the first column's at x 0.5, so a
        ' one-row grid covers y 0 to 1 and x 0 to ncols, the extent the regions and polygons below
        ' use.
        MapIO.writeArrayToBilFile(Dir & name, cells, New BilHeader With {.ncols = ncols, .nrows = cells.Length \ ncols, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 0.5})
        Return Dir & name
    End Function

    ''' <summary>Presses OK on the main window's prompt.</summary>
    Private Shared Sub PressPromptOK()
        ' The button is found by its caption among the prompt window's controls.
        WRSI.frmInput2.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
    End Sub

    <Fact>
    Public Sub MakeContours_OK_WritesTheBandsAsAnIntegerGridAndShowsThem()
        ' 3 x 3 window means: 20 25 30 / 35 35 38 / 50 50 missing; interval 10 from 20.
        WRSI.WRSITempDir = Dir
        ' Rounding each window mean down to a multiple of 10 from 20 gives 20 20 30 / 30 30 30 /
        ' 50 50 missing.
        Dim frm As New frmContoursByReclassAndSmooth
        frm.txtInputFile.Text = WriteGrid("relief.bil", New Short() {0, 10, 20, 30, 40, 50, 60, 70, -9999}, 3)
        frm.txtOutputFile.Text = Dir & "contours.bil"
        frm.txtContourInterval.Text = "10"
        frm.txtWindowSizeX.Text = "3"
        frm.txtMissingValue.Text = "-9999"
        Run(frm, "cmdOK_Click")
        ' The run ends by showing the map on its own thread.
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim viewer As frmSpatialDataViewer = Nothing
        ' It polls every 100 ms for up to 30 s; a null viewer after that fails the next assert.
        Do While viewer Is Nothing AndAlso clock.Elapsed.TotalSeconds < 30
            Threading.Thread.Sleep(100)
            viewer = Application.OpenForms.OfType(Of frmSpatialDataViewer)().FirstOrDefault(Function(f) f.Visible)
        Loop
        Assert.NotNull(viewer)
        ' Close goes through Invoke because a form must be closed on the thread that created it.
        viewer.Invoke(New MethodInvoker(AddressOf viewer.Close))
        Assert.Equal(New Single() {20, 20, 30, 30, 30, 30, 50, 50, -9999}, ReadGrid(Dir & "contours.bil"))
        ' The values read back as Single, so the header's pixeltype word is what shows the grid
        ' was stored as signed integers.
        Assert.Equal("signedint", File.ReadAllLines(Dir & "contours.hdr").First(Function(l) l.StartsWith("pixeltype")).Split(" "c)(1))
    End Sub

    <Fact>
    Public Sub ReclassifyGrids_OK_KeepsFractionalClassValues()
        ' Each list line is a label, a comma and a grid path.
        File.WriteAllLines(Dir & "list.lst", {"in," & WriteGrid("in.bil", New Single() {0.5, 7.2, -9999, 10.5}, 2)})
        Dim frm As New frmExtractStats With {.PerformReclassify = True}
        frm.LoadListFile(Dir & "list.lst")
        ' Rows are lower bound, upper bound and new value: 0.5 becomes 1, 7.2 becomes 4.5, 10.5
        ' fits no range and stays as it is, and the missing cell stays missing.
        frm.ListView2.Items.Add(New ListViewItem({"0", "5", "1"}))
        frm.ListView2.Items.Add(New ListViewItem({"5", "10", "4.5"}))
        frm.txtOutput.Text = Dir
        frm.txtPrefix.Text = "r_"
        Run(frm, "btnOK_Click")
        Assert.Equal(New Single() {1, 4.5, -9999, 10.5}, ReadGrid(Dir & "r_in.bil"))
    End Sub

    <Fact>
    Public Sub PercentOfOther_EpsilonZero_WritesAZeroDenominatorAsMissing()
        ' 10 over 40 gives 25; with epsilon 0 both zero denominators, 5 / 0 and 0 / 0, come out
        ' missing.
        Assert.Equal(New Single() {25, -9999, -9999}, PercentOfOther({10, 5, 0}, {40, 0, 0}, "0"))
    End Sub

    ''' <summary>
    ''' Cell 2 is missing in both grids and cell 3 only in the denominator; each is written missing.
    ''' </summary>
    <Fact>
    Public Sub PercentOfOther_MissingCells_AreWrittenAsMissing()
        ' Epsilon 1 and missing value -9999 as the form opens: 11 * 100 / 41 is 26.8.
        Assert.Equal(New Single() {27, -9999, -9999}, PercentOfOther({10, -9999, 5}, {40, -9999, -9999}))
    End Sub

    ''' <summary>Runs Percent of Other on two one-row grids, in a region without a map, and returns its output.</summary>
    Private Function PercentOfOther(ByVal num() As Short, ByVal den() As Short, Optional ByVal epsilon As String = Nothing) As Single()
        ' The region names a map file that does not exist; readRegions is called after writing it
        ' so the new region can be selected.
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "tiny.region", {"DefaultMapFile, " & Dir & "none.shp"})
        WRSI.readRegions()
        WRSI.UserModelSettings.AnalysisRegion = "tiny"
        Dim frm As New frmPercentOfOther
        ' Three cells with three columns make one-row grids.
        frm.txtNumerator.Text = WriteGrid("num.bil", num, 3)
        frm.txtDenominator.Text = WriteGrid("den.bil", den, 3)
        ' Nothing keeps the epsilon the form opens with.
        If epsilon IsNot Nothing Then frm.txtEpsilon.Text = epsilon
        frm.txtOutput.Text = Dir & "pct.bil"
        Run(frm, "btnOK_Click")
        Return ReadGrid(Dir & "pct.bil")
    End Function

    <Fact>
    Public Sub ReadLGP_RegionDefault_IsNotFoundWhenTheRegionNamesNoLGPGrid()
        ' As Dry Spells reads it for the season on the shipped Africa region, which names no LGP grid.
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "tiny.region",
                           {"minLat, 0.5", "maxLat, 0.5", "minLon, 0.5", "maxLon, 1.5", "PixelLat, 1", "PixelLon, 1"})
        WRSI.readRegions()
        ' The region set is read from the tiny file, which has extent and pixel size but no LGP
        ' entry.
        Dim wb As New WRSI.WaterBalanceGridDataSet With {.aRegionSet = WRSI.ReadARegion("tiny")}
        Assert.False(WRSI.ReadLGP(True, New UserSetting With {.UseLGPtype = LGPtype.Default_}, wb))
    End Sub

    <Fact>
    Public Sub WBTitle_SamePeriodLastSeason_NamesThePreviousSeasonsCropType()
        ' Last season's end-of-season WRSI of the region, with the description a WRSI run writes beside it.
        Directory.CreateDirectory(Path.Combine(Dir, "Previous", "Dekad"))
        ' The description sits in Previous\Dekad under the region's name with year 2019, one
        ' before the run's 2020, and records CropType Maize.
        File.WriteAllLines(Path.Combine(Dir, "Previous", "Dekad", "tiny_WRSI_Index_EOS_2019.des"), {"CropType ""Maize""", "TimeInterval ""Dekad"""})
        Dim wb As New WRSI.WaterBalanceGridDataSet With {.IsDekadalRun = True, .AllPPTdataAreCurrent = True,
            .StartDekad = New DekDate With {.Dekad = 1, .Month = 10, .Year = 2020}, .EndDekad = New DekDate With {.Dekad = 3, .Month = 12, .Year = 2020},
            .aRegionSet = New RegionSet With {.RegionName = "tiny", .WRSIDataFolder = Dir}}
        Dim asOf As New DekDate With {.Dekad = 2, .Month = 11, .Year = 2020}
        ' CropType is shared program state, so it is saved here and put back in Finally even if an
        ' assertion fails.
        Dim found As String = WRSI.UserModelSettings.CropType
        Try
            WRSI.UserModelSettings.CropType = "Maize"
            ' With the same crop the title names it as a plain anomaly; with Sorghum the title
            ' adds that the previous WRSI is for Maize.
            Assert.Contains("WRSI anomaly (compared to previous year) for Maize", GetWBTitle(WBoutputType.WRSI_SameperiodLastSeason, wb, asOf))
            WRSI.UserModelSettings.CropType = "Sorghum"
            Assert.Contains("while the WRSI Previous is for Maize", GetWBTitle(WBoutputType.WRSI_SameperiodLastSeason, wb, asOf))
        Finally
            WRSI.UserModelSettings.CropType = found
        End Try
    End Sub

    <Fact>
    Public Sub DrySpells_ViewSpells_WithTheThresholdLeftEmpty_AsksForANumber()
        ' A region valid all year round, so the default dates pass the date checks.
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "tiny.region",
                           {"minLat, 0.5", "maxLat, 0.5", "minLon, 0.5", "maxLon, 1.5", "PixelLat, 1", "PixelLon, 1", "initialDekad, 1", "finalDekad, 36",
                            "MaskName, " & WriteGrid("mask.bil", New Byte() {1, 1}, 2), "WRSIDataDir, " & Dir})
        ' readRegions runs after the file is written so tiny is known; its dekads 1 to 36 span the
        ' year.
        WRSI.readRegions()
        WRSI.UserModelSettings.AnalysisRegion = "tiny"
        Dim frm As New frmViewDrySpells
        Run(frm, "frmViewDrySpells_Load")
        frm.cmbRegion.SelectedItem = "Tiny"
        frm.txtThreshold.Text = ""
        Dim asked As String = Nothing
        ' The handler joins the form's caption and its private msgbox_text with a bar, then closes
        ' the form.
        Answering(Sub(f)
                      asked = f.Text & "|" & CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                      f.Close()
                  End Sub, Sub() Run(frm, "btnViewSpells_Click"), answerMessageBoxes:=True)
        Assert.Equal("GeoCLIM Error|Please enter a numeric threshold.", asked)
    End Sub

    <Fact>
    Public Sub ClimatologicalSOS_WithOwnAverages_WritesTheFourGrids()
        ' Cell 1 is wet in dekads 10 to 20, cell 2 in dekads 30 to 3 across the year end; PET is
        ' 40 throughout, so rain of 50 is above half PET and above PET.
        Directory.CreateDirectory(Dir & "avg")
        ' Dekad numbers 1 to 36 become two-digit names ppt01 to ppt36 and pet01 to pet36; rain 50
        ' falls in dekads 10 to 20 for cell 1 and in 30 to 36 and 1 to 3 for cell 2.
        For d As Integer = 1 To 36
            WriteGrid("avg/ppt" & d.ToString("00") & ".bil", New Short() {If(d >= 10 And d <= 20, 50S, 0S), If(d >= 30 Or d <= 3, 50S, 0S)}, 2)
            WriteGrid("avg/pet" & d.ToString("00") & ".bil", New Short() {40, 40}, 2)
        Next
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "tiny.region",
                           {"minLat, 0.5", "maxLat, 0.5", "minLon, 0.5", "maxLon, 1.5", "PixelLat, 1", "PixelLon, 1",
                            "MaskName, " & WriteGrid("mask.bil", New Byte() {1, 1}, 2), "WRSIDataDir, " & Dir})
        WRSI.UserModelSettings.UseDefaultMask = True
        Dim frm As New frmClimSOSEOSLGP
        Run(frm, "frmClimSOSEOSLGP_Load")
        frm.cmbRegion.Text = "tiny"
        frm.chkUserDefinedData.Checked = True
        frm.txtPPTFolder.Text = Dir & "avg"
        frm.txtPETFolder.Text = Dir & "avg"
        frm.txtOutputFolder.Text = Dir
        ' The handler closes each form passed to it.
        Answering(Sub(f) f.Close(), Sub() Run(frm, "btnOK_Click"))
        ' Start is the first wet dekad, 10 and 30; end is the first dry dekad after the wet run,
        ' 21 and 4 across the year end; length counts the wet dekads, 11 and 7 + 3 = 10.
        Assert.Equal(New Single() {10, 30}, ReadGrid(Dir & "tinyClimSOS.bil"))
        Assert.Equal(New Single() {21, 4}, ReadGrid(Dir & "tinyClimEOS.bil"))
        Assert.Equal(New Single() {11, 10}, ReadGrid(Dir & "tinyClimLGP.bil"))
        Assert.Equal(New Single() {1, 1}, ReadGrid(Dir & "tinyClimHumidPeriod.bil"))
    End Sub

    <Fact>
    Public Sub WRSIPreviousYearAnomaly_OffersTheRunYearAndWritesThePercentages()
        ' InitialYear 2011 in the user settings is the year the prompt is expected to offer.
        File.WriteAllLines(Dir & "GeoCLIM_userSettings.txt", {"InitialYear 2011 "})
        WRSI.readUserSettings()
        WRSI.Settings4Outputs.OutputFolder = Dir
        WRSI.Settings4Outputs.OutputPrefix = ""
        WRSI.UserModelSettings.AnalysisRegion = "none"
        ' Current year 60 over 80 gives 75 percent; 90 over 40 is 225 but comes out as 200; 254
        ' passes through unchanged.
        WriteGrid("w2011do_e.bil", New Byte() {60, 90, 254}, 3)
        WriteGrid("w2010do_e.bil", New Byte() {80, 40, 30}, 3)
        Dim offered As String = Nothing
        Answering(Sub(f)
                      ' The prompt text is read before OK is pressed, so the assert sees what was
                      ' offered.
                      offered = WRSI.txtInput.Text
                      PressPromptOK()
                  End Sub, Sub() Run(WRSI.mainform, "MenuItemCalcPreviousYearAnoms_Click"))
        Assert.Equal("2011", offered)
        Assert.Equal(New Single() {75, 200, 254}, ReadGrid(Dir & "w2011pr_e.bil"))
    End Sub

    <Fact>
    Public Sub DefineImageColourFile_SavesTheFileForThePickedImageAndKeepsEveryLine()
        ' Sixteen entries, one per line as name, comma, path; wSurClr is the 14th, index 13.
        Dim names() As String = {"WRSIClr", "WRSIanomClr", "pptClr", "petClr", "whcClr", "lgpClr", "sosClr", "swiClr", "phenClr",
                                 "aetClr", "wDefClr", "wrClr", "wDefMaxClr", "wSurClr", "wSurMaxClr", "sosAnomClr"}
        File.WriteAllLines(Dir & "GeoCLIM_ClrSettings.txt", names.Select(Function(n) n & ", " & Dir & n & ".clr"))
        GISfuncs.readParamColorTables()
        File.WriteAllText(Dir & "mine.clr", "")
        Answering(Sub(f)
                      ' The list prompt gets wSurClr picked; any other form passed here is taken
                      ' as the open dialog and answered through its non-public name box and open
                      ' button.
                      If f Is WRSI.frmInput2 Then
                          f.Controls.OfType(Of ListBox)().Single().SelectedItem = "wSurClr"
                          PressPromptOK()
                      Else
                          Dim dialog As FileDialog = WRSI.mainform.OpenFileDialog1
                          Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                          ' The path is typed into the dialog's file name box and its open button
                          ' clicked, both reached through non-public fields of FileDialog.
                          CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = Dir & "mine.clr"
                          CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
                      End If
                  End Sub, Sub() Run(WRSI.mainform, "MenuItemDefineImageColorFile_Click"))
        Dim lines() As String = File.ReadAllLines(Dir & "GeoCLIM_ClrSettings.txt")
        Assert.Equal(16, lines.Length)
        Assert.Equal("wSurClr, " & Dir & "mine.clr", lines(13))
        Assert.Equal("sosAnomClr, " & Dir & "sosAnomClr.clr", lines(15))
    End Sub

    <Fact>
    Public Sub GridListOperations_Average_KeepsZeroAndNegativeValues()
        ' Cell 1 averages 20, 0, -5 and 45; cell 2 has one value of four, below the half needed.
        Dim first() As Short = {20, 0, -5, 45}
        ' Grid gi holds first(i) in cell 1 and -9999 in cell 2, except g3, whose cell 2 is 8.
        File.WriteAllLines(Dir & "list.lst", Enumerable.Range(0, 4).Select(Function(i) "g" & i & "," &
                           WriteGrid("g" & i & ".bil", New Short() {first(i), If(i = 3, 8S, -9999S)}, 2)))
        Dim frm As New frmExtractStats With {.PerformGridOperations = True}
        frm.LoadListFile(Dir & "list.lst")
        frm.cmbStatistic.SelectedIndex = 0
        frm.txtOutput.Text = Dir & "average.bil"
        Run(frm, "btnOK_Click")
        ' (20 + 0 - 5 + 45) / 4 = 15, so zero and negative values count as data; cell 2 has 1
        ' valid of 4, 25 percent.
        Assert.Equal(New Single() {15, -9999}, ReadGrid(Dir & "average.bil"))
    End Sub

    <Fact>
    Public Sub ExtractGridStatistics_Average_KeepsZeroAndNegativeValues()
        ' One polygon over both cells of a grid holding 0 and -4: their average is -2.
        File.WriteAllLines(Dir & "all.bna", {"""7"",""all"",5", "0,0", "2,0", "2,1", "0,1", "0,0"})
        Dim frm As New frmExtractStats
        frm.txtVectorFile.Text = Dir & "all.bna"
        ' Field 0 is the ID, so the output line starts with 7.
        frm.cmbField.SelectedIndex = 0
        ' The year 2020 labels the grid in the list; 0 and -4 average to -2.
        frm.ListView1.Items.Add("2020").SubItems.Add(WriteGrid("g.bil", New Short() {0, -4}, 2))
        frm.cmbStatistic.SelectedIndex = 0
        frm.txtOutput.Text = Dir & "stats.csv"
        Run(frm, "btnOK_Click")
        Assert.Contains("7, -2", File.ReadAllLines(Dir & "stats.csv"))
    End Sub

    <Fact>
    Public Sub ExtractStatsOK_WithoutAMissingValueOrPercentile_AsksForTheMissingParameters()
        File.WriteAllLines(Dir & "all.bna", {"""7"",""all"",5", "0,0", "2,0", "2,1", "0,1", "0,0"})
        Dim grid As String = WriteGrid("g.bil", New Short() {0, -4}, 2)
        Dim extract As New frmExtractStats
        extract.txtVectorFile.Text = Dir & "all.bna"
        extract.cmbField.SelectedIndex = 0
        extract.cmbStatistic.SelectedIndex = 0
        extract.txtOutput.Text = Dir & "stats.csv"
        ' An empty missing-value box is the gap in the first two forms.
        extract.txtMissingFrom.Text = ""
        Dim clustering As New frmExtractStats With {.PerformClustering = True}
        clustering.txtPrefix.Text = "2"
        clustering.txtNumRecursions.Text = "5"
        clustering.txtOutput.Text = Dir & "clusters.bil"
        clustering.txtMissingFrom.Text = ""
        ' The percentile box is left empty, and More... is not used.
        Dim percentiles As New frmExtractStats With {.PerformGridOperations = True}
        Run(percentiles, "frmExtractStats_Load")
        percentiles.cmbStatistic.SelectedItem = "Percentiles"
        percentiles.txtOutput.Text = Dir & "pctl.bil"
        Dim asked As New List(Of String)

        ' The same grid goes into each form's list, and each OK is expected to raise exactly one
        ' message, whose caption is recorded before the form is closed.
        For Each frm As frmExtractStats In {extract, clustering, percentiles}
            frm.ListView1.Items.Add("2020").SubItems.Add(grid)
            Answering(Sub(f)
                          asked.Add(f.Text)
                          f.Close()
                      End Sub, Sub() Run(frm, "btnOK_Click"), answerMessageBoxes:=True)
        Next

        Assert.Equal({"Missing Parameters", "Missing Parameters", "Missing Parameters"}, asked)
    End Sub

    <Fact>
    Public Sub ClimatologicalAnalysis_PickingAMonthAndYears_KeepsNoInfoFileOpen_AndTakesAnEmptyOutputFolder()
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "tiny.region",
                           {"minLat, 0.5", "maxLat, 0.5", "minLon, 0.5", "maxLon, 1.5", "PixelLat, 1", "PixelLon, 1",
                            "MaskName, " & WriteGrid("mask.bil", New Byte() {1, 1}, 2)})
        WRSI.readRegions()
        WRSI.UserModelSettings.AnalysisRegion = "tiny"
        Directory.CreateDirectory(Dir & "rain")
        WriteGrid("rain/rain202001.bil", New Short() {10, 20}, 2)
        WriteGrid("rain/rain202101.bil", New Short() {30, 40}, 2)
        ' The program-wide rainfall dataset is replaced for this test and restored in Finally.
        Dim found As ClimateDataset = WRSI.PPTdataset
        WRSI.PPTdataset = New ClimateDataset With {.DatasetName = "rain", .DataType = ClimateDataType.ppt, .DataFolder = Dir & "rain", .DataPrefix = "rain",
                                                   .DataDateFormat = "YYYYMM", .DataSuffix = ".bil", .DataMissingFrom = -9999, .DataMissingTo = -9999}
        Try
            Dim frm As New frmClimatologicalAnalysis With {.DataType = frmClimatologicalAnalysis.ClimDataType.Rainfall}
            Run(frm, "frmWRSIclimatologicalAnalysis_Load")
            ' The folder is given without its trailing separator.
            frm.txtOutputFolder.Text = Dir.TrimEnd(Path.DirectorySeparatorChar)
            ' Each pick proposes an output name; the info file that makes is not left open.
            frm.ListBox1.SetSelected(0, True)
            frm.lstYears.SetSelected(0, True)
            frm.lstYears.SetSelected(1, True)
            Dim infoFiles() As String = Directory.GetFiles(Dir, "output_info*")
            Assert.NotEmpty(infoFiles)
            For Each info As String In infoFiles
                ' Opening with FileShare.None throws an IOException if any other handle to the
                ' file is still open, so getting through the loop shows each info file was closed.
                Using New FileStream(info, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
            Next
            ' The user empties the output folder box and picks another month.
            frm.txtOutputFolder.Text = ""
            frm.ListBox1.SetSelected(0, False)
            ' With the folder box empty this pick must not throw; the test has no assert after it.
            frm.ListBox1.SetSelected(1, True)
        Finally
            WRSI.PPTdataset = found
        End Try
    End Sub

    <Fact>
    Public Sub ClimatologicalAnalysis_SeasonalTotalsOfTheRegionData_WithAFileMissing_ListsIt()
        ' The first dekad of January in 2020 and 2021; the 2021 grid is missing.
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "tiny.region",
                           {"minLat, 0.5", "maxLat, 0.5", "minLon, 0.5", "maxLon, 1.5", "PixelLat, 1", "PixelLon, 1", "WRSIDataDir, " & Dir})
        WRSI.readRegions()
        Directory.CreateDirectory(Dir & "PPT")
        WriteGrid("PPT/ppt202001.bil", New Short() {10, 20}, 2)
        Dim frm As New frmClimatologicalAnalysis
        ' These non-public fields hold the list selections and box texts the analysis reads;
        ' reflection sets them so the method can run without showing the form.
        Dim values As New Dictionary(Of String, Object) From {
            {"lstYearsSelectedItems", New String() {"2020", "2021"}}, {"lstYearsSelectedItemsCount", 2}, {"ListBox1SelectedItems", New String() {"Jan_Dek1"}},
            {"ListBox1SelectedItemsCount", 1}, {"cmbRegionText", "tiny"}, {"cmbTimeIntervalText", "Dekad"}, {"cmbAnalysisParameterText", "Rainfall"},
            {"cmbAnalysisMethodText", "Average"}, {"txtOutputFolderText", Dir.TrimEnd(Path.DirectorySeparatorChar)}}
        For Each value As KeyValuePair(Of String, Object) In values
            GetType(frmClimatologicalAnalysis).GetField(value.Key, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, value.Value)
        Next
        Dim told As String = Nothing
        ' The message form's private msgbox_text is kept and the form closed.
        Answering(Sub(f)
                      told = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                      f.Close()
                  End Sub, Sub() GetType(frmClimatologicalAnalysis).GetMethod("Analyze_RainfallSeasonalsWithDefaultDatasets", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing),
                  answerMessageBoxes:=True)
        ' The message begins with the missing-files notice and names ppt202101.bil, the 2021 grid
        ' that was never written.
        Assert.StartsWith("Some files that were specified were missing", told)
        Assert.Contains("ppt202101.bil", told)
    End Sub

    <Fact>
    Public Sub CalcAnomalies_PercentOfAverage_WritesAZeroAverageAsMissing()
        ' January 2020 against its average: 30 over 40 is 75 percent; 5 over an average of 0 has none.
        WriteGrid("r202001.bil", New Short() {30, 5}, 2)
        WriteGrid("a01.bil", New Short() {40, 0}, 2)
        Dim frm As New frmCalcAnomalies
        Run(frm, "frmCalcAnomalies_Load")
        frm.cmbCurrDateFormat.SelectedIndex = 4
        frm.cmbMonthFrom.SelectedItem = "01"
        frm.cmbYearFrom.SelectedItem = "2020"
        frm.cmbMonthTo.SelectedItem = "01"
        frm.cmbYearTo.SelectedItem = "2020"
        frm.txtCurrFolder.Text = Dir
        frm.txtAvgFolder.Text = Dir
        frm.txtOutputFolder.Text = Dir
        frm.txtCurrPrefix.Text = "r"
        frm.txtCurrSuffix.Text = ".bil"
        frm.txtAvgPrefix.Text = "a"
        frm.txtAvgSuffix.Text = ".bil"
        ' All five missing-value boxes use -9999, including the output's, which the zero-average
        ' cell receives.
        For Each box As TextBox In {frm.txtCurrMissingFrom, frm.txtCurrMissingTo, frm.txtAvgMissingFrom, frm.txtAvgMissingTo, frm.txtOutMissing}
            box.Text = "-9999"
        Next
        frm.rdbPctAvg.Checked = True
        frm.txtoutputprefix.Text = "o"
        Answering(Sub(f) f.Close(), Sub() Run(frm, "btnOK_Click"))
        Assert.Equal(New Single() {75, -9999}, ReadGrid(Dir & "o202001.bil"))
    End Sub

    <Fact>
    Public Sub FindPredictorRegions_Find_HandsOnEveryPredictorAndTheZoneMap()
        ' Zones 1 and 2 of a two-cell map, two years of predictant grids and three predictor grids.
        Dim zones As String = WriteGrid("zones.bil", New Short() {1, 2}, 2)
        ' Predictants cover 2001 and 2002, predictors 2000 to 2002, so the 2000 predictor has no
        ' matching predictant year.
        File.WriteAllLines(Dir & "predictants.lst", {"2001," & WriteGrid("rain01.bil", New Short() {10, 20}, 2), "2002," & WriteGrid("rain02.bil", New Short() {30, 40}, 2)})
        File.WriteAllLines(Dir & "predictors.lst", {"2000," & WriteGrid("sst00.bil", New Short() {1, 1}, 2), "2001," & WriteGrid("sst01.bil", New Short() {2, 2}, 2),
                                                    "2002," & WriteGrid("sst02.bil", New Short() {3, 3}, 2)})
        Dim frm As New frmFindPredictorRegions
        frm.txtClimateZonesFile.Text = zones
        frm.txtPredictant.Text = Dir & "predictants.lst"
        frm.txtPredictor.Text = Dir & "predictors.lst"
        Dim predictors() As String = Nothing, zoneMap As String = Nothing
        Answering(Sub(f)
                      ' Only the second-step form is inspected: its predictor list and zone map
                      ' are copied out before it is closed like every other form.
                      If TypeOf f Is frmFindPredictorRegions_Part2 Then
                          predictors = CType(f, frmFindPredictorRegions_Part2).PredictorListArray
                          zoneMap = CType(f, frmFindPredictorRegions_Part2).climatezonesmap
                      End If
                      f.Close()
                  End Sub, Sub() Run(frm, "btnFindRegions_Click"))
        ' Element 0 is Nothing and the three predictor paths follow in list order, 2000 included.
        Assert.Equal({Nothing, Dir & "sst00.bil", Dir & "sst01.bil", Dir & "sst02.bil"}, predictors)
        Assert.Equal(zones, zoneMap)
    End Sub
End Class
