Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Each test fills a form as its caller and the user would, runs its OK handler and checks what
''' the job leaves. Paths are lower case because the grid-algebra reader lower-cases them.
''' </summary>
Public Class FormsTests

    ''' <summary>
    ''' Ends with a separator, so Dir &amp; name gives a path in the folder.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "formstests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    ''' <summary>2 x 2 cells, centres at x 0.5 and 1.5, y 1.5 and 0.5.</summary>
    Private ReadOnly Grid As New BilHeader With {.ncols = 2, .nrows = 2, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 1.5}

    Public Sub New()
        Directory.CreateDirectory(Dir)
        ' Settings and application data both point at the test folder, so every settings file the
        ' forms read or write lands there.
        WRSI.ProgramSettingsFilesDirectory = Dir
        WRSI.ProgramApplicationDataDirectory = Dir
        ' A keyword table with one empty entry, so settings readers that substitute keywords find
        ' nothing to replace.
        WRSI.KEYWORDS = New DictionaryEntry(0) {}
    End Sub

    Private Function WriteGrid(ByVal name As String, ByVal cells() As Single, Optional ByVal hdr As BilHeader = Nothing) As String
        ' An omitted header arrives with ncols 0, which selects Grid.
        MapIO.writeArrayToBilFile(Dir & name, cells, If(hdr.ncols = 0, Grid, hdr))
        Return Dir & name
    End Function

    ''' <summary>A square polygon over the left column of Grid, with PRIM_ID 7.</summary>
    Private Function WriteLeftColumnPolygon() As String
        ' The ring is closed (first point repeated) and spans x 0–1 and y 0–2, so it covers the
        ' centres (0.5, 1.5) and (0.5, 0.5), cells 1 and 3.
        File.WriteAllLines(Dir & "left.bna", {"""7"",""left"",5", "0,0", "1,0", "1,2", "0,2", "0,0"})
        Return Dir & "left.bna"
    End Function

    <Fact>
    Public Sub WorkspaceSettings_OK_MakesTheFolderTheWorkspace()
        ' The workspace folder is given a regions subfolder before OK.
        Directory.CreateDirectory(Dir & "ws" & Path.DirectorySeparatorChar & "regions")
        Dim frm As New frmWorkspaceSettings
        frm.txtWorkspacePath.Text = Dir & "ws"
        Run(frm, "btnOK_Click")
        ' The stored path ends in a literal backslash, whatever the platform's separator is.
        Assert.Equal(Dir & "ws\", WRSI.ProgramApplicationDataDirectory)
        Assert.Equal("Workspace Path: " & Dir & "ws\", File.ReadAllLines(Dir & "WorkspacePath.txt")(0))
    End Sub

    <Fact>
    Public Sub BatchAssist2b_Next_GivesStep3TheDateFormatsOfTheInterval()
        Dim step2 As frmBatchAssist2b = WRSI.BatchAssistStep2b
        ' The load handler fills the combos before an interval is picked. The shared step-3 form
        ' is hidden after Next, since Next leaves it showing.
        Run(step2, "frmBatchAssist2b_Load")
        step2.cmbTimeInterval.SelectedIndex = 0
        Run(step2, "cmdNext_Click")
        WRSI.BatchAssistStep3.Hide()
        Assert.Equal(31, step2.cmbDekadTo.Items.Count)
        Assert.Equal("YYYYJJJ", WRSI.BatchAssistStep3.DateFormats(1))
        Assert.Equal(4, WRSI.BatchAssistStep3.cmbGridDateFormat.Items.Count)
    End Sub

    <Fact>
    Public Sub RegionSelection_OK_ReturnsThePickedRegion()
        Directory.CreateDirectory(Dir & "regions")
        ' An empty file is enough for the region to be listed, under its name without the .region
        ' extension.
        File.WriteAllText(Dir & "regions" & Path.DirectorySeparatorChar & "sahel.region", "")
        Dim frm As New frmRegionSelection With {.ForceSelection = True}
        Run(frm, "frmRegionSelection_Load")
        frm.lstRegions.SelectedItem = "sahel"
        Run(frm, "btnOK_Click")
        Assert.Equal("sahel", frm.SelectedRegion)
    End Sub

    <Fact>
    Public Sub DownloadClimateData_OK_GivesTheDekadsAndParameters()
        ' The dataset and FTP region files are written first, since the load handler reads them.
        WRSI.WriteDefaultClimateDatasetsFile()
        WRSI.WriteDefaultFTPDataRegionsFile()
        Dim frm As New frmDownloadClimateData
        frm.cmbYearFrom.Items.AddRange({"2021", "2020"})
        frm.cmbYearTo.Items.AddRange({"2021", "2020"})
        Run(frm, "frmDownloadClimateData_Load")
        ' From dekad 2 of December 2020 to dekad 1 of January 2021. NumDekads counts the dekads
        ' back from ToDate (two), and FromDate.Day keeps the dekad number 2.
        frm.cmbYearFrom.SelectedItem = "2020" : frm.cmbMonthFrom.SelectedItem = "12" : frm.cmbDekadFrom.SelectedItem = "2"
        frm.cmbYearTo.SelectedItem = "2021" : frm.cmbMonthTo.SelectedItem = "01" : frm.cmbDekadTo.SelectedItem = "1"
        Run(frm, "btnOK_Click")
        Assert.Equal(2, frm.DownloadInfo.NumDekads)
        Assert.Equal(2, frm.DownloadInfo.FromDate.Day)
        Assert.Equal(DataDuration.Dekad, frm.DownloadInfo.Data_Duration)
        Assert.Contains("Rainfall", frm.DownloadInfo.DataParameters)
    End Sub

    Private Sub WriteTwoRainfallDatasets()
        ' Slot 0 is left empty, and "first" starts as the default.
        Dim datasets(2) As ClimateDataset
        datasets(1) = New ClimateDataset With {.DatasetName = "first", .DataType = ClimateDataType.ppt, .DataFolder = Dir, .DataPrefix = "a", .DataDateFormat = "YYYYEK", .DataSuffix = ".bil", .IsDefault = True}
        datasets(2) = New ClimateDataset With {.DatasetName = "second", .DataType = ClimateDataType.ppt, .DataFolder = Dir, .DataPrefix = "b", .DataDateFormat = "YYYYEK", .DataSuffix = ".bil"}
        WRSI.WriteClimateDatasetOptionsFile(datasets)
    End Sub

    <Fact>
    Public Sub DefineClimateDataset_OK_AddsTheNewDefaultDataset()
        WriteTwoRainfallDatasets()
        Dim frm As New frmDefineClimateDataset
        frm.txtDatasetName.Text = "mine"
        frm.cmbDataType.SelectedIndex = 0
        frm.txtDataFolder.Text = Dir
        frm.txtDataPrefix.Text = "rain"
        frm.cmbDataDateFormat.Text = "YYYYMM"
        frm.txtDataSuffix.Text = ".bil"
        frm.chkIsDefault.Checked = True
        ' The new dataset is added at index 3, and because it is marked default, "first" loses the
        ' flag.
        Run(frm, "btnOK_Click")
        Dim datasets() As ClimateDataset = WRSI.ReadClimateDatasetOptionsFile()
        Assert.Equal("mine", datasets(3).DatasetName)
        Assert.Equal("YYYYMM", datasets(3).DataDateFormat)
        Assert.True(datasets(3).IsDefault)
        Assert.False(datasets(1).IsDefault)
    End Sub

    <Fact>
    Public Sub ClimateDatasetsSelector_MakeDefault_MovesTheDefault()
        WriteTwoRainfallDatasets()
        Dim frm As New frmClimateDatasetsSelector
        Run(frm, "frmClimateDatasetsSelector_Load")
        ' Index 1 in the list is "second", which takes the default from "first".
        frm.lstDatasets.SelectedIndex = 1
        Run(frm, "btnSetDefault_Click")
        Dim datasets() As ClimateDataset = WRSI.ReadClimateDatasetOptionsFile()
        Assert.False(datasets(1).IsDefault)
        Assert.True(datasets(2).IsDefault)
    End Sub

    <Fact>
    Public Sub UploadResults_OK_SavesTheSettingsFile()
        WRSI.readUploadSettings("")
        Dim frm As New frmUploadResults
        Run(frm, "frmUploadResults_Load")
        frm.txtServer.Text = "ftp://127.0.0.1/"
        ' The fifth product is deselected and, as the assertions show, is saved as UploadLGP False
        ' while UploadWRSI stays on.
        frm.lstProductsToUpload.SetSelected(4, False)
        Run(frm, "btnOK_Click")
        ' Clearing the settings makes the second read come from the saved file, not from memory.
        WRSI.UpldSet = Nothing
        WRSI.readUploadSettings("")
        Assert.Equal("ftp://127.0.0.1/", WRSI.UpldSet.Server)
        Assert.False(WRSI.UpldSet.UploadLGP)
        Assert.True(WRSI.UpldSet.UploadWRSI)
    End Sub

    <Fact>
    Public Sub SettingsForSaving_OK_WithoutAFontSize_KeepsTheOtherSettings()
        ' Settings4Outputs is shared, so it is restored in Finally and other tests see it
        ' unchanged.
        Dim found As OutputConfiguration = WRSI.Settings4Outputs
        Try
            WRSI.WriteDefaultSettingsForSavingOutputs()
            Dim frm As New frmSettingsForSaving
            Run(frm, "frmSettingsForSaving_Load")
            frm.txtOutputPrefix.Text = "x_"
            ' An empty font size must not stop the save. The title font size stays at the default
            ' 10.
            frm.cmbFontSize.Text = ""
            Run(frm, "btnOK_Click")
            Assert.Equal("x_", WRSI.ReadSaveSettings().OutputPrefix)
            Assert.Equal(10, WRSI.Settings4Outputs.TitleFontSize)
        Finally
            WRSI.Settings4Outputs = found
        End Try
    End Sub

    <Fact>
    Public Sub ImportVectortoRaster_Mask_KeepsTheCellsInsideTheShapes()
        ' A region with the same four cell centres as Grid.
        WRSI.UserModelSettings.UserRegionSet = New RegionSet With {.minLon = 0.5, .maxLon = 1.5, .minLat = 0.5, .maxLat = 1.5, .PixelLon = 1, .PixelLat = 1}
        Dim frm As New frmImportVectortoRaster With {.ConvertType = "Mask"}
        frm.optOutside.Checked = True
        frm.txtVectorFile.Text = WriteLeftColumnPolygon()
        frm.txtOutput.Text = Dir & "mask.bil"
        Run(frm, "btnOK_Click")
        ' The left column, inside the polygon, becomes 1 and the right column 0.
        Assert.Equal(New Single() {1, 0, 1, 0}, ReadGrid(Dir & "mask.bil"))
    End Sub

    <Fact>
    Public Sub ImportVectortoRaster_SampleGrid_BurnsTheFieldValues()
        Dim frm As New frmImportVectortoRaster With {.UseSampleBilFile = True}
        frm.txtSampleBil.Text = WriteGrid("sample.bil", {0, 0, 0, 0})
        frm.txtVectorFile.Text = WriteLeftColumnPolygon()
        ' The test fills the field list itself.
        frm.cmbField.Items.Add("PRIM_ID")
        frm.cmbField.SelectedItem = "PRIM_ID"
        frm.txtOutput.Text = Dir & "burnt.bil"
        Run(frm, "btnOK_Click")
        ' The cells inside take PRIM_ID 7, and the cells outside get -9999.
        Assert.Equal(New Single() {7, -9999, 7, -9999}, ReadGrid(Dir & "burnt.bil"))
    End Sub

    <Fact>
    Public Sub MaskRasterWithVector_MasksOutTheCellsOutsideTheShapes()
        Dim frm As New frmMaskRasterWithVector_Generic
        frm.optOutside.Checked = True
        frm.txtSampleBil.Text = WriteGrid("values.bil", {1, 2, 3, 4})
        frm.txtVectorFile.Text = WriteLeftColumnPolygon()
        frm.txtOutput.Text = Dir & "masked.bil"
        Run(frm, "btnOK_Click")
        ' Values inside the polygon (cells 1 and 3) are kept, and the rest become -9999.
        Assert.Equal(New Single() {1, -9999, 3, -9999}, ReadGrid(Dir & "masked.bil"))
    End Sub

    <Fact>
    Public Sub EditWhc_Constant_WritesTheValueInsideTheMask()
        ' A region of Grid's four cells whose mask keeps the first and the last.
        Directory.CreateDirectory(Dir & "regions")
        ' The region's mask is a byte grid on Grid.
        MapIO.writeArrayToBilFile(Dir & "mask.bil", New Byte() {1, 0, 0, 1}, Grid)
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "square.region", {"minLat, 0.5", "maxLat, 1.5", "minLon, 0.5", "maxLon, 1.5",
                                                                                            "PixelLat, 1", "PixelLon, 1", "MaskName, " & Dir & "mask.bil"})
        WRSI.readRegions()
        ' The colour tables the start loads.
        GISfuncs.readParamColorTables()
        ' A copy, so the shared user settings keep their region.
        Dim settings As UserSetting = WRSI.CopyUserSettings(WRSI.UserModelSettings)
        settings.UserRegionSet = WRSI.ReadARegion("square")
        settings.UseDefaultMask = True
        Dim foundFolder As String = WRSI.Settings4Outputs.OutputFolder
        ' The output folder is given without a trailing separator. The shared value is restored in
        ' Finally.
        WRSI.Settings4Outputs.OutputFolder = Dir.TrimEnd(Path.DirectorySeparatorChar)
        Try
            Dim frm As New frmEditSOSLGPWHC With {.EditWHC = True, .UseLocalUserSettings = True, .UserSettingsCopy = settings}
            frm.radioSOSdekad.Checked = True
            frm.txtSOSdekad.Text = "100"
            ' The grid is shown in the map viewer, which the user closes without saving.
            Answering(Sub(f) f.Close(), Sub() Run(frm, "btnEdit_Click"))
            ' The output name carries the entered 100. Cells the mask keeps get 100, the others 0.
            Assert.Equal(New Single() {100, 0, 0, 100}, ReadGrid(Dir & "WHCmm100_Modified.bil"))
        Finally
            WRSI.Settings4Outputs.OutputFolder = foundFolder
        End Try
    End Sub

    Private Function WriteStations() As String
        ' Each line is x, y and a value, one at each cell centre of Grid, with values 10 to 40.
        File.WriteAllLines(Dir & "stations.csv", {"0.5,0.5,10", "1.5,0.5,20", "0.5,1.5,30", "1.5,1.5,40"})
        Return Dir & "stations.csv"
    End Function

    <Fact>
    Public Sub RunIREOnce_Interpolate_WritesAGridOfThePixelSize()
        Dim frm As New frmRunIREOnce
        frm.txtStationFile.Text = WriteStations()
        ' Without a background grid, this box holds the pixel size, so the output's xdim is 0.5.
        frm.txtBackgroundOrPixelsize.Text = "0.5"
        frm.txtOutput.Text = Dir & "idw.bil"
        Run(frm, "btnOK_Click")
        Assert.Equal(0.5, MapIO.ReadBil_HeaderFile(Dir & "idw.bil").xdim)
        ' Any weighted average of the stations stays within 10 to 40.
        Assert.All(ReadGrid(Dir & "idw.bil"), Sub(v) Assert.InRange(v, 10, 40))
    End Sub

    <Fact>
    Public Sub RunIREOnce_Merge_WritesAGridLikeTheBackground()
        Dim frm As New frmRunIREOnce
        ' With the background ticked, the same box holds a grid path, and the output copies that
        ' grid's 2 × 2 size.
        frm.chkUseBackgroundGrid.Checked = True
        frm.txtStationFile.Text = WriteStations()
        frm.txtBackgroundOrPixelsize.Text = WriteGrid("background.bil", {25, 25, 25, 25})
        frm.txtOutput.Text = Dir & "merged.bil"
        Run(frm, "btnOK_Click")
        Assert.Equal(4, ReadGrid(Dir & "merged.bil").Length)
    End Sub

    <Fact>
    Public Sub WindowGrids_OK_ClipsEachGridToTheWindow()
        Dim frm As New frmWindowGrids
        frm.lstFiles.Items.Add(WriteGrid("whole.bil", {1, 2, 3, 4}))
        ' The window keeps the cell centres with x 0.5 and both y values, cells 1 and 3.
        frm.txtMinLon.Text = "0" : frm.txtMaxLon.Text = "0.9" : frm.txtMinLat.Text = "0" : frm.txtMaxLat.Text = "2"
        frm.txtOutputFolder.Text = Dir
        frm.txtOutputPrefix.Text = "w_"
        Run(frm, "btnOK_Click")
        Assert.Equal(New Single() {1, 3}, ReadGrid(Dir & "w_whole.bil"))
    End Sub

    <Fact>
    Public Sub GridClimatologies_MonthlyTotals_SumsEachMonthAndListsTheGrids()
        ' Three 1 × 1 daily grids: two in January 2000 and one in February.
        Dim cell As New BilHeader With {.ncols = 1, .nrows = 1, .xdim = 1, .ydim = 1}
        WriteGrid("sst20000101.bil", {1}, cell)
        WriteGrid("sst20000102.bil", {2}, cell)
        WriteGrid("sst20000201.bil", {5}, cell)
        Dim frm As New frmGridClimatologies
        frm.LoadDateFormats()
        frm.cmbGridDateFormat.SelectedIndex = 7
        frm.cmbAnalysisMethod.SelectedIndex = 8
        frm.txtDataFolder.Text = Dir
        frm.txtGridPrefix.Text = "sst"
        frm.txtOutputFolder.Text = Dir & "out"
        Run(frm, "btnOK_Click")
        ' Each line of the list file is a name and a grid path. January sums to 1 + 2 = 3 and
        ' February to 5.
        Dim listed() As String = File.ReadAllLines(Dir & "out\" & frm.txtListName.Text)
        Assert.Equal(2, listed.Length)
        Assert.Equal(New Single() {3}, ReadGrid(listed(0).Split(","c)(1)))
        Assert.Equal(New Single() {5}, ReadGrid(listed(1).Split(","c)(1)))
    End Sub

    <Fact>
    Public Sub ImageCalculator_OK_WritesTheExpression()
        Dim frm As New frmImageCalculator
        frm.txtGridA.Text = WriteGrid("a.bil", {1, 2, 3, 4})
        frm.txtGridB.Text = WriteGrid("b.bil", {10, 20, 30, 40})
        frm.txtExpression.Text = "a + b"
        frm.txtOutput.Text = Dir & "sum.bil"
        Run(frm, "btnOK_Click")
        ' The expression is applied cell by cell: 1 + 10 = 11 and so on.
        Assert.Equal(New Single() {11, 22, 33, 44}, ReadGrid(Dir & "sum.bil"))
    End Sub

    <Fact>
    Public Sub FilterLowPass_OK_WritesTheWindowMeans()
        Dim frm As New frmFilterLowPass
        frm.txtInputFile.Text = WriteGrid("rough.bil", {0, 6, 0}, New BilHeader With {.ncols = 3, .nrows = 1, .xdim = 1, .ydim = 1})
        frm.txtOutputFile.Text = Dir & "smooth.bil"
        Run(frm, "btnOK_Click")
        ' Each cell becomes the mean of its window within the grid. The middle is (0 + 6 + 0) / 3
        ' = 2, and each end is (0 + 6) / 2 = 3.
        Assert.Equal(New Single() {3, 2, 3}, ReadGrid(Dir & "smooth.bil"))
    End Sub

    <Fact>
    Public Sub Reprojection_OK_PutsTheAlbersImageOnTheRegionGrid()
        Directory.CreateDirectory(Dir & "regions")
        ' A one-cell region at latitude 0, longitude 20.
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "centre.region", {"minLat, 0", "maxLat, 0", "minLon, 20", "maxLon, 20", "PixelLat, 1", "PixelLon, 1"})
        ' A 3 × 3 image whose centre pixel (1, 1) sits on the region's point, with 255 as missing.
        Dim image As New WindispHeader With {.Projection = 8, .Width = 3, .Height = 3, .LatCenter = 0, .LongCenter = 20, .XCenter = 1, .yCenter = 1,
                                             .DX = 8, .DY = 8, .Parallel1 = -19, .Parallel2 = 21, .Missing = 255}
        Dim cells() As Byte = {7, 7, 7, 7, 7, 7, 7, 7, 7}
        MapIO.writeArrayToBilFile(Dir & "albers.bil", cells, New BilHeader With {.ncols = 3, .nrows = 3, .xdim = 1, .ydim = 1})
        ' Writes the albers.img that the form is given.
        ConvertImgDataTypes.Bil2Windisp(Dir & "albers.bil", image)
        Dim frm As New frmReprojection
        Run(frm, "frmReprojection_Load")
        frm.lstFiles.Items.Add(Dir & "albers.img")
        frm.cmbRegion.SelectedItem = "centre"
        frm.txtOutputFolder.Text = Dir & "geo"
        Directory.CreateDirectory(Dir & "geo")
        Run(frm, "btnOK_Click")
        ' The region's single cell takes the image value 7.
        Assert.Equal(New Single() {7}, ReadGrid(Dir & "geo\albers.bil"))
    End Sub

    <Fact>
    Public Sub Rename_OK_RenamesToTheNewDateFormat()
        ' YYYYMMK gives 2010, month 01, dekad 1, which in YYYYEK is 201001.
        File.WriteAllText(Dir & "rfe2010011.bil", "")
        Dim frm As New frmRename
        frm.txtFolder.Text = Dir
        frm.txtInPrefix.Text = "rfe" : frm.cmbInDateFormat.Text = "YYYYMMK"
        frm.txtOutPrefix.Text = "ppt" : frm.cmbOutDateFormat.Text = "YYYYEK"
        Run(frm, "btnOK_Click")
        Assert.True(File.Exists(Dir & "ppt201001.bil"))
        ' The old name is gone, so the file is renamed, not copied.
        Assert.False(File.Exists(Dir & "rfe2010011.bil"))
    End Sub

    <Fact>
    Public Sub VariogramBuilder_OK_ListsTheSemivariancePerLag()
        ' Points on the x axis at 0, 1 and 3. Half the squared difference per pair gives 2
        ' (distance 1), 2 (distance 2) and 8 (distance 3).
        File.WriteAllLines(Dir & "line.csv", {"0,0,1", "1,0,3", "3,0,5"})
        Dim frm As New frmVariogramBuilder
        frm.txtStationFile.Text = Dir & "line.csv"
        frm.txtNumLags.Text = "4"
        Run(frm, "btnOK_Click")
        Assert.Equal({"Lag distance, Semivariance, Pairs", "1.5, 2, 1", "2.5, 2, 1", "3.5, 8, 1"}, frm.txtResults.Lines.Where(Function(l) l <> "").ToArray())
    End Sub

    <Fact>
    Public Sub RegressSingleModel_ModelStats_ScoresAFitThatHitsEveryTercileAt100()
        ' yield = 20 - 2 x in six years, and a first year without a yield: every left-out year is
        ' estimated exactly, so all six fall on the diagonal of the tercile table.
        Dim table As New DataTable
        table.Columns.Add("Feature", GetType(String))
        table.Columns.Add("x", GetType(Double))
        table.Columns.Add("yield", GetType(Double))
        ' The first year has no yield, so only the six years with a yield are scored.
        table.Rows.Add("A", 0, DBNull.Value)
        For x As Integer = 1 To 6 : table.Rows.Add("A", x, 20 - 2 * x) : Next
        Dim frm As New frmRegressSingleModel With {.OutDataTable = table, .PredictantFeatureField = "Feature", .FeatureNames = {"A"}}
        ' The form's Load reads the models database; Solutions is what it would leave for one unit.
        GetType(frmRegressSingleModel).GetField("Solutions", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, New RegrSol(0) {})
        frm.lblVectorFeature.Text = "A"
        frm.cmbDependentVariable.Items.Add("yield")
        frm.cmbDependentVariable.SelectedIndex = 0
        frm.lstModelParameters.Items.Add("x")
        Run(frm, "btnCrossValidationTable_Click")
        ' The cross-validation table opens in a new text viewer, the last one open. It is read and
        ' then closed.
        Dim report As frmTextViewer = Application.OpenForms.OfType(Of frmTextViewer)().Last()
        Dim lines() As String = report.RichTextBox1.Lines
        report.Close()
        ' The two wet years are both estimated wet.
        Assert.Contains("Obs_wet, 0,0,2,2", lines)
        Assert.Contains("Hit Skill Score: 100", lines)
    End Sub

    <Fact>
    Public Sub GraphDisplay_ScatterGraph_TakesEachAxisFromItsOwnValues()
        ' Stations 12 to 47 against grid values 300 to 800: x ticks 10 to 50, y ticks 300 to 800.
        Dim x() As Double = {12, 30, 47}, y() As Double = {300, 500, 800}
        ' Index 0 is unused. Rows holds x in row 1 and y in row 2, and columns is its transpose.
        Dim rows(2, 3) As Double, columns(3, 2) As Double
        For i As Integer = 1 To 3
            rows(1, i) = x(i - 1) : rows(2, i) = y(i - 1)
            columns(i, 1) = x(i - 1) : columns(i, 2) = y(i - 1)
        Next
        ' Covers the default call, rows as variables (True) and columns as variables (False),
        ' which must all give the same axes.
        Dim graphs() As frmGraphDisplay = {New frmGraphDisplay, New frmGraphDisplay, New frmGraphDisplay}
        graphs(0).MakeGraphFromArray(rows)
        graphs(1).MakeGraphFromArray(rows, 1, 2, True)
        graphs(2).MakeGraphFromArray(columns, 1, 2, False)
        For Each graph As frmGraphDisplay In graphs
            Assert.Equal({10.0, 50.0, 300.0, 800.0}, {graph.xval_min, graph.xval_max, graph.yval_min, graph.yval_max})
        Next
    End Sub

    <Fact>
    Public Sub GraphDisplay_LineGraphs_TakeTheXAxisFromEveryObservation()
        ' One line over x 12, 30 and 47 from column 1, y from column 2: x ticks 10 to 50.
        Dim byObservation(,) As Double = {{0, 0, 0}, {0, 12, 300}, {0, 30, 500}, {0, 47, 800}}
        Dim byVariable(2, 3) As Double
        For i As Integer = 1 To 3
            byVariable(1, i) = byObservation(i, 1) : byVariable(2, i) = byObservation(i, 2)
        Next
        Dim graph As New frmGraphDisplay
        graph.MakeLineGraphsFromArray(byObservation, 1, False, Nothing, 1, {0, 2})
        Dim rowcol As New frmGraphDisplay
        rowcol.MakeLineGraphsFromArray(byVariable, 1, True, Nothing, 1, {0, 2})
        Assert.Equal({10.0, 50.0}, {graph.xval_min, graph.xval_max})
        Assert.Equal({10.0, 50.0}, {rowcol.xval_min, rowcol.xval_max})
    End Sub

    <Fact>
    Public Sub SpatialDataViewer_SaveEditsAs_NumbersAGridOfAShortName()
        MapIO.writeArrayToBilFile(Dir & "ab.bil", New Short() {1, 2, 3, 4}, Grid)
        ' A tab-separated colour table with one class, 0 to 9, in blue.
        File.WriteAllLines(Dir & "ab.clr", {"From" & vbTab & "To" & vbTab & "Red" & vbTab & "Green" & vbTab & "Blue" & vbTab & "Label",
                                           "0" & vbTab & "9" & vbTab & "0" & vbTab & "0" & vbTab & "255" & vbTab & "all"})
        Dim frm As New frmSpatialDataViewer
        Run(frm, "frmFreeImageMapDisplay_Load")
        GraphicFuncsFree.LoadImage2(frm, Dir & "ab.bil", 1, Dir & "ab.clr")
        frm.SelectedMap = 1
        frm.IsEditingRaster = True
        ' The user takes the offered name; the question whether to add the file is closed.
        Answering(Sub(f)
                      Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                      ' Clicks the save dialog's button through its non-public field, taking the
                      ' offered name.
                      CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(frm.SaveFileDialog1), Button).PerformClick()
                  End Sub, Sub() Run(frm, "ToolButtonRasterSaveEditsAsToolStripMenuItem_Click"))
        Assert.Equal(New Single() {1, 2, 3, 4}, ReadGrid(Dir & "ab001.bil"))
    End Sub

    <Fact>
    Public Sub GraphingEnvironment_Save_KeepsTheRegionSettingsTheUserUnticked()
        ' The saved environment starts with region settings in use.
        File.WriteAllLines(Dir & "GraphingEnvironment.txt", {"UseActiveRegionSettings True", "VectorMapName " & Dir & "none.shp", "OutputDir " & Dir})
        Dim foundRegion As RegionSet = WRSI.UserModelSettings.UserRegionSet
        ' The active region is swapped for one with an empty map set, then put back in Finally.
        WRSI.UserModelSettings.UserRegionSet = New RegionSet With {.defaultMapFile = New VectorMapSet(0) {}}
        Try
            Dim frm As New frmGraph_GraphingEnvironment
            Run(frm, "frmGraph_GraphingEnvironment_Load")
            frm.chkUseRegionSettings.Checked = False
            Run(frm, "btnSaveEnvironment_Click")
            ' The untick must survive the save and the read back.
            Assert.False(WRSI.ReadGraphingEnvironment("").UseActiveRegionSettings)
        Finally
            WRSI.UserModelSettings.UserRegionSet = foundRegion
        End Try
    End Sub

    <Fact>
    Public Sub FindPredictorRegions_FindAgain_TakesTheZonesOfTheNewCsv()
        File.WriteAllLines(Dir & "three.csv", {"a,b,c", "1,2,3"})
        File.WriteAllLines(Dir & "two.csv", {"d,e", "4,5", "6,7"})
        ' Two rows (index 0 unused) and one column.
        Dim frm As New frmFindPredictorRegions With {.PredictorListArray = New String(2, 0) {}}
        For Each zones As String In {"three.csv", "two.csv"}
            frm.txtClimateZonesFile.Text = Dir & zones
            ' The second part of the job opens; the user closes it.
            Answering(Sub(f) f.Close(), Sub() Run(frm, "btnFindRegions_Click"))
        Next
        ' The second CSV replaces the first. Zone d averages 4 and 6, zone e 5 and 7.
        Assert.Equal(New Double(,) {{4, 6}, {5, 7}}, frm.PredictantAverages)
        ' Two zones, from the second file, not three.
        Assert.Equal({1, 2}, frm.uniquezones)
    End Sub
End Class
