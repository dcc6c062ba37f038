Imports System.Reflection
Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Data, download, schedule and batch jobs, each run through the menu handler, form or console
''' the user reaches. Paths are lower case because the batch reader lower-cases its arguments.
''' </summary>
Public Class DataJobTests
    Implements IDisposable

    ''' <summary>
    ''' Unique per instance, with a trailing separator so that paths are joined by plain
    ''' concatenation.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "datajobtests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' One row of two cells, 1 unit wide, centred at (0.5, 0.5) and (1.5, 0.5), the same cells the
    ''' two.region files below describe.
    ''' </summary>
    Private ReadOnly Grid As New BilHeader With {.ncols = 2, .nrows = 1, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 0.5}
    Private Server As Process

    Public Sub New()
        Directory.CreateDirectory(Dir & "temp")
        ' WRSI's folders and keyword list are set through the type rather than the instance, so
        ' each test repoints them at its own folder before anything reads them.
        WRSI.ProgramSettingsFilesDirectory = Dir
        WRSI.ProgramApplicationDataDirectory = Dir
        WRSI.WRSITempDir = Dir & "temp" & Path.DirectorySeparatorChar
        WRSI.KEYWORDS = New DictionaryEntry(0) {}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops the server the download test starts, if it still runs when xUnit disposes the
        ' instance.
        If Server IsNot Nothing AndAlso Not Server.HasExited Then Server.Kill()
    End Sub

    ''' <summary>
    ''' Runs run() while a timer hands each open form of type T to answer and closes message boxes;
    ''' after 30 s those forms and every dialog are closed, so that no test waits for ever.
    ''' </summary>
    Private Shared Sub Answering(Of T As Form)(ByVal answer As Action(Of T), ByVal run As Action)
        Settle()
        Dim clock As Stopwatch = Stopwatch.StartNew()
        ' Forms that earlier tests left open are not this run's.
        Dim earlier As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     ' ToList copies the forms first, because closing one changes
                                     ' Application.OpenForms in the middle of the loop.
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().Except(earlier).ToList()
                                         ' The time-out is checked first so that a form the answer
                                         ' leaves open is still closed after 30 s; forms that are
                                         ' neither modal nor T, such as a main window, are left
                                         ' alone.
                                         If clock.Elapsed.TotalSeconds > 30 AndAlso (f.Modal OrElse TypeOf f Is T) Then
                                             f.Close()
                                         ElseIf TypeOf f Is T AndAlso f.Visible Then
                                             answer(CType(f, T))
                                         ElseIf f.Modal AndAlso f.GetType().Name.Contains("MessageBox") Then
                                             f.Close()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            ' run() executes on this thread; ticks fire only while it pumps messages, in a modal
            ' dialog or DoEvents, and the timer is disposed once run returns.
            run()
        End Using
    End Sub

    Private Function WriteGrid(ByVal name As String, ByVal cells() As Short, Optional ByVal hdr As BilHeader = Nothing) As String
        ' A header whose ncols is 0 counts as none given, and Grid is used instead.
        MapIO.writeArrayToBilFile(Dir & name, cells, If(hdr.ncols = 0, Grid, hdr))
        Return Dir & name
    End Function

    <Fact>
    Public Sub DownloadByDate_DailyPetOfAFreshWorkspace_IsSummedIntoTheNewDatasetFolder()
        ' Ten daily grids of 2.50 and 1.00 (scaled by 100), each in its own archive.
        Directory.CreateDirectory(Dir & "served")
        ' Days 1 to 10 give the names et240101 to et240110 under the YYMMDD format.
        For dayOfDekad As Integer = 1 To 10
            Dim name As String = "et2401" & dayOfDekad.ToString("00")
            ' Each pair 250 and 100 stands for 2.50 and 1.00 through the datascalefactor of 100
            ' below.
            ZipGrid(WriteGrid(name & ".bil", {250S, 100S}), Dir & "served" & Path.DirectorySeparatorChar & name & ".zip")
        Next
        ' The final directory climate/pet_dekadal does not exist yet, as in a fresh workspace, so
        ' the job has to create it.
        File.WriteAllLines(Dir & "ftpdataregion.txt", {
            "BEGIN REGION Local DEFAULTREGION", "FTPINFO PETDEKAD", "  remotehost " & StartServer("http", Dir & "served", Server), "  remotedirectory /",
            "  username anonymous", "  password password", "  filedateformat YYMMDD", "  fileprefix et", "  filesuffix .zip",
            "  uncompresseddataformat bil", "  uncompresseddatadateformat YYMMDD", "  uncompresseddataprefix et", "  uncompresseddatasuffix .bil",
            "  finaldateformat YYYYEK", "  finaldirectory """ & Dir & "climate" & Path.DirectorySeparatorChar & "pet_dekadal" & Path.DirectorySeparatorChar & """",
            "  finalprefix PET", "  finalsuffix .bil", "  datascalefactor 100", "  dataparameter Evapotranspiration", "END FTPINFO", "END REGION"})
        ' Index 0 of DataParameters is left Nothing, as in the other 1-based arrays these tests
        ' fill; ToDate falls in the first dekad of January 2024.
        Dim opts As New DownloadOptions With {.DataParameters = {Nothing, "Evapotranspiration"}, .Data_Duration = DataDuration.Dekad,
                                              .ToDate = New ADate With {.Year = 2024, .Month = 1, .Day = 1}, .NumDekads = 0}

        ' The console is closed only after its job reports ThreadComplete, so the summed grid is
        ' written before the assertion reads it.
        Answering(Of ConsoleWindow)(Sub(console) If console.wrapper.ThreadComplete Then console.Close(),
                                    Sub() InternetFunctions.DownloadDatasets(opts, True))

        ' Summing the ten days gives 10 × 2.50 = 25 and 10 × 1.00 = 10.
        Assert.Equal(New Single() {25, 10}, ReadGrid(Dir & "climate/pet_dekadal/PET202401.bil"))
    End Sub

    <Fact>
    Public Sub ViewAvailableData_ListMissingData_OfAnEmptyDataset_ListsNone_AndOfADailyOne_TheDaysBetweenItsFiles()
        ' Both datasets point at the same folder, still empty, so the PET check first runs against
        ' a dataset without any file.
        Directory.CreateDirectory(Dir & "pet")
        ' Rainfall is daily (YYYYMMDD) while PET is dekadal (YYYYEK).
        WRSI.PPTdataset = New ClimateDataset With {.DataFolder = Dir & "pet", .DataPrefix = "rain", .DataDateFormat = "YYYYMMDD", .DataSuffix = ".bil"}
        WRSI.PETdataset = New ClimateDataset With {.DataFolder = Dir & "pet", .DataPrefix = "PET", .DataDateFormat = "YYYYEK", .DataSuffix = ".bil"}
        Dim frm As New frmViewGeoCLIMdata
        Run(frm, "frmViewGeoCLIMdata_Load")
        frm.lstParameter.SelectedItem = "P. Evapotranspiration"

        Run(frm, "btnListMissingData_Click")

        ' An empty dataset yields no rows rather than every date.
        Assert.Equal(0, frm.ListView1.Items.Count)

        ' Files on 1 and 3 January: the 2nd is missing.
        Directory.CreateDirectory(Dir & "regions")
        ' The region lists its bounds as name, value pairs: one row with cells at longitude 0.5
        ' and 1.5, 1 degree each.
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "two.region", {"minLat, 0.5", "maxLat, 0.5", "minLon, 0.5", "maxLon, 1.5", "PixelLat, 1", "PixelLon, 1"})
        WRSI.UserModelSettings.AnalysisRegion = "two"
        MapIO.writeArrayToBilFile(Dir & "pet" & Path.DirectorySeparatorChar & "rain20240101.bil", New Single() {1, 2}, Grid)
        MapIO.writeArrayToBilFile(Dir & "pet" & Path.DirectorySeparatorChar & "rain20240103.bil", New Single() {1, 2}, Grid)
        frm.lstParameter.SelectedItem = "Rainfall"
        Run(frm, "btnListMissingData_Click")

        ' Some row's third column holds "2", the day lying between the files of 1 and 3 January.
        Assert.Contains(frm.ListView1.Items.Cast(Of ListViewItem)(), Function(row) row.SubItems(2).Text = "2")
    End Sub

    <Fact>
    Public Sub UnivOfDelawareToBil_HeaderGivesTheCentreOfTheUpperLeftCell()
        ' The one line of a year's file for the upper-left cell: longitude, latitude and twelve months, 8 characters each.
        File.WriteAllText(Dir & "precip.2001", String.Concat(New Single() {-179.75, 89.75, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12}.Select(Function(v) v.ToString().PadLeft(8))))
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        TestUi.Answering(Sub(f)
                             ' Each common dialog shows through a form whose private owner field
                             ' leads back to the dialog, so the folder browser and the file dialog
                             ' can be told apart and answered differently.
                             Dim dialog As CommonDialog = f.GetType().GetField("owner", flags).GetValue(f)
                             If TypeOf dialog Is FolderBrowserDialog Then
                                 ' GetDirectoryName of a path ending in a separator returns that
                                 ' folder without it, so this selects Dir itself.
                                 CType(dialog, FolderBrowserDialog).SelectedPath = Path.GetDirectoryName(Dir)
                                 f.DialogResult = DialogResult.OK
                             Else
                                 ' Types the path into the file dialog's private name box and
                                 ' clicks its private Open button, as a user would.
                                 CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = Dir & "precip.2001"
                                 CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
                             End If
                         End Sub, Sub() Run(WRSI.mainform, "MenuItemUnivDelToBil_Click"))
        ' March 2001 is written as precip200103.bil, and its header keeps the longitude and
        ' latitude read from the line.
        Dim hdr As BilHeader = MapIO.ReadBilOrFloat_Headerfile(Dir & "precip200103.bil")
        Assert.Equal({-179.75, 89.75}, {hdr.ulxmap, hdr.ulymap})
        ' The first cell of the March grid holds the third monthly value, 3.
        Assert.Equal(3, ReadGrid(Dir & "precip200103.bil")(0))
    End Sub

    <Fact>
    Public Sub ConvertMonthlyRainRate_16BitGrid_WithTheOfferedMissingValues_WritesTotalsBeyondTheInt16Range()
        ' 1100 mm/day over January's 31 days is 34100; -1 lies in the offered missing range "minvalue" to -1.
        WriteGrid("rate202001.bil", {1100S, -1S})
        Dim frm As New frmConvertMonthlyRainRateToRainTotals
        Run(frm, "frmConvertMonthlyRainRateToRainTotals_Load")
        frm.txtGridFolder.Text = Dir
        frm.txtGridPrefix.Text = "rate"
        frm.txtGridSuffix.Text = ".bil"
        frm.cmbGridDateFormat.SelectedIndex = 0
        frm.txtOutputFolder.Text = Dir
        frm.txtOutputPrefix.Text = "total"
        frm.txtOutputSuffix.Text = ".bil"
        frm.cmbOutputDateFormat.SelectedIndex = 0
        ' The -1 cell lies in the missing range and is written as this value.
        frm.txtMissingValueOut.Text = "-9999"
        For Each month As ComboBox In {frm.cmbMonthFrom, frm.cmbMonthTo}
            month.SelectedItem = "01"
        Next
        For Each year As ComboBox In {frm.cmbYearFrom, frm.cmbYearTo}
            year.SelectedItem = "2020"
        Next
        ' Every form the job opens, message boxes included, is closed as soon as it appears.
        TestUi.Answering(Sub(f) f.Close(), Sub() Run(frm, "btnOK_Click"))
        ' 34100 exceeds the Int16 maximum of 32767, so it can only be read back if the output grid
        ' is not 16-bit.
        Assert.Equal(New Single() {34100, -9999}, ReadGrid(Dir & "total202001.bil"))
    End Sub

    <Fact>
    Public Sub EditAutoRunSettings_Twice_KeepsOneRunPerScheduleEntry()
        File.WriteAllLines(Dir & "GeoCLIM_AutoBatchSettings.txt", {"BEGIN AUTOBATCH", "    PROCESSTITLE Download_Data",
                                                                  "    BATCHFILE """ & Dir & "autodownload.gbl""", "    RUNTIME 07:00",
                                                                  "    FREQUENCY DEKAD", "    FREQUENCYOFFSET 0", "END AUTOBATCH"})
        ' Loads the file into WRSI.BatchAutoSettings before the menu handler edits it.
        WRSI.ReadBatchAutoSettings()

        ' Two rounds, so any entry a round adds would show up as a second element.
        For edit As Integer = 1 To 2
            Answering(Of frmTextEditor)(Sub(editor)
                                            editor.ExitNow = True
                                            editor.Close()
                                        End Sub, Sub() Run(WRSI.mainform, "MenuItemEditAutoRunSettings_Click"))
        Next

        ' The array is 1-based, so an upper bound of 1 means exactly one entry.
        Assert.Equal(1, WRSI.BatchAutoSettings.GetUpperBound(0))
        ' The hour comes from RUNTIME 07:00.
        Assert.Equal(7, WRSI.BatchAutoSettings(1).RunTime.Hour)
    End Sub

    ''' <summary>Runs the batch file in a console window shown modally, as the text editor does, until its job is done.</summary>
    Private Shared Function RunBatch(ByVal batchfile As String) As ConsoleWindow
        ' CloseWhenDone closes the window once the job ends, which lets ShowDialog return.
        Dim console As New ConsoleWindow With {.processfunction = "WRSIbatch", .CloseWhenDone = True}
        console.wrapper.theProcess = "WRSIbatch"
        console.wrapper.batchcommandsfile = batchfile
        ' The answer does nothing; Answering is used here for its message box closing and its 30 s
        ' time-out.
        Answering(Of ConsoleWindow)(Sub(c)
                                    End Sub, Sub() console.ShowDialog())
        ' Returned after closing so that the caller can still read its log.
        Return console
    End Function

    <Fact>
    Public Sub BatchImportThenGridAlgebra_LogsBoth()
        ' The import unpacks into the analysis region's data folder.
        Directory.CreateDirectory(Dir & "regions")
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "two.region", {"minLat, 0.5", "maxLat, 0.5", "minLon, 0.5", "maxLon, 1.5", "PixelLat, 1", "PixelLon, 1"})
        WRSI.UserModelSettings.AnalysisRegion = "two"
        ' The test region names Dir\data as its data folder, where the import unpacks.
        File.WriteAllText(Dir & "regions" & Path.DirectorySeparatorChar & "test.region", "WRSIDataDir, " & Dir & "data")
        ' Rereads the region files so that test is known before it is chosen.
        WRSI.readRegions()
        WRSI.UserModelSettings.AnalysisRegion = "test"
        ZipGrid(WriteGrid("rain202401.bil", {1S, 2S}), Dir & "rain202401.zip")
        ' The grid algebra reads the grid written above, not the unpacked copy, so its result {1,
        ' 2} × 2 = {2, 4} does not rest on the import.
        File.WriteAllLines(Dir & "double.gbl", {"IMPORT DEKADAL PPT FILE """ & Dir & "rain202401.zip""", "BEGIN GRIDALGEBRA",
                                                "rain=""" & Dir & "rain202401.bil""", "double=rain*2",
                                                "SAVE double """ & Dir & "double.bil""", "END GRIDALGEBRA"})

        Dim console As ConsoleWindow = RunBatch(Dir & "double.gbl")

        Assert.Equal(New Single() {2, 4}, ReadGrid(Dir & "double.bil"))
        ' Both jobs log into the same console.
        Assert.Contains("Extracted 2 file(s) from rain202401.zip", console.rtxtMonitor.Text)
        Assert.Contains("File Saved", console.rtxtMonitor.Text)
    End Sub

    <Fact>
    Public Sub ImportArchives_TypedArchiveNamedLikeADatasetOfAnotherType_IsExtractedAndRegisteredUnderANewName()
        ' The archive rain.climdata holds the folder rain with a PET dataset "rain"; a rainfall dataset "rain" is registered.
        Directory.CreateDirectory(Dir & "rain")
        ' The archived folder carries a _dataset file describing a PET dataset named rain.
        WRSI.WriteClimateDatasetSingleFile(New ClimateDataset With {.DatasetName = "rain", .DataType = ClimateDataType.pet, .DataFolder = Dir & "rain", .DataPrefix = "PET", .DataDateFormat = "YYYYEK", .DataSuffix = ".bil"}, Dir & "rain" & Path.DirectorySeparatorChar & "_dataset")
        WriteGrid("rain" & Path.DirectorySeparatorChar & "PET202401.bil", {1S, 2S})
        Using zip As New Ionic.Zip.ZipFile
            ' Stored in the archive under the folder name rain.
            zip.AddDirectory(Dir & "rain", "rain")
            zip.Save(Dir & "rain.climdata")
        End Using
        ' The registered list already holds a rainfall dataset named rain, so the imported one
        ' clashes with it in name but not in type.
        WRSI.WriteClimateDatasetOptionsFile({Nothing, New ClimateDataset With {.DatasetName = "rain", .DataType = ClimateDataType.ppt, .DataFolder = Dir, .DataPrefix = "rain", .DataDateFormat = "YYYYEK", .DataSuffix = ".bil"}})
        Dim frm As New frmImportArchives
        Run(frm, "frmImportArchives_Load")
        ' Typed, without the browse dialog, and the folder without a trailing separator.
        frm.txtInputFile.Text = Dir & "rain.climdata"
        frm.txtOutputFolder.Text = Dir & "climate"

        TestUi.Answering(Sub(f)
                             ' The import console is told to close itself when done, and the name
                             ' prompt is answered with rain_pet.
                             If TypeOf f Is ConsoleWindow Then
                                 CType(f, ConsoleWindow).CloseWhenDone = True
                             ElseIf TypeOf f Is frmTextEntry Then
                                 CType(f, frmTextEntry).TextBox1.Text = "rain_pet"
                                 CType(f, frmTextEntry).btnOK.PerformClick()
                             End If
                         End Sub, Sub() Run(frm, "btnImportDekadalPPT_Click"))

        Dim datasets() As ClimateDataset = WRSI.ReadClimateDatasetOptionsFile()
        ' The existing dataset keeps index 1 and the imported one follows it as rain_pet.
        Assert.Equal({"rain", "rain_pet"}, {datasets(1).DatasetName, datasets(2).DatasetName})
        ' The grid is found through the new dataset's folder, so it was extracted where the new
        ' entry points.
        Assert.Equal(New Single() {1, 2}, ReadGrid(datasets(2).DataFolder & "PET202401.bil"))
    End Sub

    <Fact>
    Public Sub BatchAssistant_ValidateRfe_TakesTheGridFolderFromTheRainfallDataset()
        Directory.CreateDirectory(Dir & "rain")
        ' Upper bound 2 with index 0 unused, as the dataset list is 1-based.
        Dim datasets(2) As ClimateDataset
        datasets(1) = New ClimateDataset With {.DatasetName = "rain_dekadal", .DataType = ClimateDataType.ppt, .DataFolder = Dir & "rain", .DataPrefix = "rain", .DataDateFormat = "YYYYEK", .DataSuffix = ".bil", .DataMissingFrom = -9999}
        datasets(2) = New ClimateDataset With {.DatasetName = "pet_dekadal", .DataType = ClimateDataType.pet, .DataFolder = Dir, .DataPrefix = "pet", .DataDateFormat = "YYYYEK", .DataSuffix = ".bil"}
        WRSI.ClimateParamDatasetOptions = datasets
        WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder = Dir & "data"
        Dim step3 As frmBatchAssist3 = WRSI.BatchAssistStep3
        WRSI.BatchAssistStep1.optValidateRFE.Checked = True
        Run(WRSI.BatchAssistStep1, "cmdNext_Click")
        ' Step 2 is one shared instance, and an earlier test may have left another interval chosen.
        WRSI.BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 2
        Run(WRSI.BatchAssistStep2b, "cmdNext_Click")
        ' Only the rainfall dataset is offered; the PET dataset is left out.
        Assert.Equal({"rain_dekadal"}, step3.cmbClimateDatasets.Items.Cast(Of String)().ToArray())
        step3.cmbClimateDatasets.SelectedItem = "rain_dekadal"
        ' Copies the chosen dataset's grid settings into the step's fields, which yields the
        ' GRIDFOLDER line checked below.
        step3.cmdUseGeoCLIMIdataDettingsr.PerformClick()
        step3.chkst1file.Checked = False
        step3.txtStationFolder.Text = Dir
        step3.txtMissingValue.Text = "-9999"
        step3.txtStationPrefix.Text = "stn"
        step3.cmbStationDateFormat.SelectedIndex = 1
        step3.txtStationSuffix.Text = ".csv"
        step3.txtOutputFolder.Text = Dir
        Dim script As String = ""

        ' Copies the generated script out of the editor before closing it.
        Answering(Of frmTextEditor)(Sub(editor)
                                        script = editor.RichTextBox1.Text
                                        editor.ExitNow = True
                                        editor.Close()
                                    End Sub, Sub() Run(step3, "cmdNext_Click"))

        Assert.StartsWith("BEGIN VALIDATERFE", script)
        ' The rain dataset's folder followed by a backslash.
        Assert.Contains("GRIDFOLDER """ & Dir & "rain\""", script)
        Assert.Contains("GRIDDATEFORMAT YYYYEK", script)
    End Sub

    <Fact>
    Public Sub BatchAssistant_Step3_StationFieldsLieClearOfTheOutputs()
        Dim step3 As New frmBatchAssist3
        ' field.Bottom is measured inside GroupBoxStations, so adding the group's Top gives its
        ' position in the same coordinates as GroupBoxOutputs.Top.
        For Each field As Control In {step3.txtStationPrefix, step3.cmbStationDateFormat, step3.txtStationSuffix, step3.st1txtNumHeaderLines, step3.st1txtColDek36}
            Assert.True(step3.GroupBoxStations.Top + field.Bottom <= step3.GroupBoxOutputs.Top, field.Name & " lies under the Outputs group")
        Next
        ' The Outputs group must also end above the Next button.
        Assert.True(step3.GroupBoxOutputs.Bottom <= step3.cmdNext.Top)
    End Sub

    <Fact>
    Public Sub ViewNdvi_ShowButton_ReadsTheNdviGrids_AndOpensANewMapOnceItsMapIsClosed()
        ' A region of two 1-degree cells, its mask and its NDVI folder.
        Directory.CreateDirectory(Dir & "regions")
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "two.region", {"minLat, 0.5", "maxLat, 0.5", "minLon, 0.5", "maxLon, 1.5", "PixelLat, 1", "PixelLon, 1"})
        WRSI.UserModelSettings.AnalysisRegion = "two"
        Directory.CreateDirectory(Dir & "data" & Path.DirectorySeparatorChar & "NDVI")
        Dim mask As String = WriteGrid("mask.bil", {1S, 1S})
        ' This region names the all-ones mask and Dir\data, whose NDVI folder holds the grids
        ' below.
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "ndviland.region", {"minLat, 0.5", "maxLat, 0.5", "minLon, 0.5", "maxLon, 1.5",
                                                                                              "PixelLat, 1", "PixelLon, 1", "MaskName, " & mask, "WRSIDataDir, " & Dir & "data"})
        WRSI.readRegions()
        WRSI.UserModelSettings.AnalysisRegion = "ndviland"
        WriteGrid("data/NDVI/emodis202401.bil", {150S, 100S})
        ' Grid of 100 in both cells, which the percent and difference grids below are measured
        ' against.
        WriteGrid("data/NDVI/emodis01.bil", {100S, 100S})
        ' The view skips the vector map and the mask and shows the total.
        File.WriteAllLines(Dir & "rainfallsummaries.ini", {"BEGIN RAINFALLSUMMARIES", "  VECTORMAP False ", "  MASKFILE False ", "  VIEWTOTAL True", "END RAINFALLSUMMARIES"})
        Dim shown As Boolean = False, reopened As Boolean = False

        Answering(Of frmViewBasicRainfallSummaries)(Sub(dialog)
                                                        If Not shown Then
                                                            shown = True
                                                            dialog.cmbYearFrom.SelectedItem = "2024"
                                                            dialog.cmbMonthFrom.SelectedItem = "01"
                                                            dialog.cmbDekadFrom.SelectedItem = "1"
                                                            ' The map viewer of the Total view opens beside the dialog; once the
                                                            ' user closed it, Show opens a new one.
                                                            For i As Integer = 1 To 2
                                                                dialog.btnShow1dekad.PerformClick()
                                                                ' Set on each click, so its final value tells
                                                                ' whether the second click, made after the first
                                                                ' viewer was closed, opened a visible viewer.
                                                                reopened = Application.OpenForms.OfType(Of frmSpatialDataViewer)().Any(Function(v) v.Visible)
                                                                For Each viewer As Form In Application.OpenForms.OfType(Of frmSpatialDataViewer)().ToList()
                                                                    viewer.Close()
                                                                Next
                                                            Next
                                                        End If
                                                        ' Closed on every visit, including the first one
                                                        ' after its clicks.
                                                        dialog.Close()
                                                    End Sub, Sub() Run(WRSI.mainform, "MenuItemViewNDVI_Click"))

        Assert.True(reopened)
        Assert.Equal(New Single() {150, 100}, ReadGrid(WRSI.WRSITempDir & "emodis2024011.bil"))
        ' 150 / 100 × 100 = 150 and 100 / 100 × 100 = 100.
        Assert.Equal(New Single() {150, 100}, ReadGrid(WRSI.WRSITempDir & "emodis_pct2024011.bil"))
        ' 150 − 100 = 50 and 100 − 100 = 0.
        Assert.Equal(New Single() {50, 0}, ReadGrid(WRSI.WRSITempDir & "emodis_dif2024011.bil"))
    End Sub

    <Fact>
    Public Sub ViewRainfallSummaries_OK_WithTheEndBeforeTheStart_KeepsTheSavedSettings()
        Dim saved() As String = {"BEGIN RAINFALLSUMMARIES", "  VIEWTOTAL True", "  MAXPCT 300", "END RAINFALLSUMMARIES"}
        File.WriteAllLines(Dir & "rainfallsummaries.ini", saved)
        Dim dialog As New frmViewBasicRainfallSummaries
        ' A negative dekad count puts the end before the start.
        dialog.txtNumDekads.Text = "-1"

        Answering(Of frmViewBasicRainfallSummaries)(Sub(f) f.Close(), Sub() Run(dialog, "cmdOK_Click"))

        ' The file is compared line by line with what was written.
        Assert.Equal(saved, File.ReadAllLines(Dir & "rainfallsummaries.ini"))
    End Sub

End Class
