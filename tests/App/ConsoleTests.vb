Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Each test opens a ConsoleWindow the way its caller does and checks the files the job leaves.
''' Paths are lower case because the batch reader lower-cases its arguments.
''' </summary>
Public Class ConsoleTests

    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "consoletests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Grid As New BilHeader With {.ncols = 2, .nrows = 1, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 0.5}

    Public Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    Private Function WriteGrid(ByVal name As String, ByVal cells() As Short) As String
        MapIO.writeArrayToBilFile(Path.Combine(Dir, name), cells, Grid)
        Return Path.Combine(Dir, name)
    End Function

    <Fact>
    Public Sub BatchFileWithGridAlgebraBlock_SavesItsGrids()
        ' The batch player first refreshes the user settings: a region file and a set analysis
        ' region keep it from asking the user for a region. Its reader needs the keyword list
        ' that the program sets up at start.
        WRSI.KEYWORDS = New DictionaryEntry(0) {}
        WRSI.ProgramSettingsFilesDirectory = Dir & Path.DirectorySeparatorChar
        WRSI.ProgramApplicationDataDirectory = Dir & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Path.Combine(Dir, "regions"))
        File.WriteAllText(Path.Combine(Dir, "regions", "test.region"), "")
        WRSI.UserModelSettings.AnalysisRegion = "none"
        Dim rain As String = WriteGrid("rain.bil", {1S, 3S})
        Dim batchfile As String = Path.Combine(Dir, "double.gbl")
        ' A SAVE without its optional file name writes into the output folder and the block goes on.
        File.WriteAllLines(batchfile, {"BEGIN GRIDALGEBRA", "SETOUTPUTFOLDER """ & Dir & """", "rain=""" & rain & """", "double=rain*2",
                                       "SAVE double", "triple=rain*3", "SAVE triple """ & Path.Combine(Dir, "triple.bil") & """", "END GRIDALGEBRA"})

        BatchPathCaseTests.RunBatch(batchfile)

        Assert.Equal(New Single() {2, 6}, ReadGrid(Path.Combine(Dir, "double.bil")))
        Assert.Equal(New Single() {3, 9}, ReadGrid(Path.Combine(Dir, "triple.bil")))
    End Sub

    <Fact>
    Public Sub ExtractRename_MovesTheArchivedGridToTheDatasetName()
        ' A CA rainfall archive described as the CA rainfall import does.
        Using zip As New Ionic.Zip.ZipFile
            zip.AddEntry("CA05011.bil", New Byte() {7, 0, 9, 0})
            zip.AddEntry("CA05011.hdr", "nrows 1")
            zip.AddEntry("readme.txt", "not a grid")
            zip.Save(Path.Combine(Dir, "CA05011.zip"))
        End Using
        Dim info(1) As compressionDataInfo
        With info(1)
            .CompressionFormat = "zip"
            .CompressedFileDirectory = Dir & Path.DirectorySeparatorChar
            .CompressedFileName = "CA05011.zip"
            .UncompressedDatadirectory = Path.Combine(Dir, "temp") & Path.DirectorySeparatorChar
            .UncompressedDataPrefix = "CA"
            .UncompressedDataDateFormat = "YYMMK"
            .UncompressedDataSuffix = ""
            .FinalDataDirectory = Path.Combine(Dir, "ppt") & Path.DirectorySeparatorChar
            .FinalDataPrefix = "ppt"
            .FinalDataDateFormat = "YYYYEK"
            .FinalDataSuffix = ".bil"
            .ReferenceDekDate = New DekDate With {.Year = 2005, .Month = 1, .Dekad = 1}
        End With

        ShowDialogUntilDone(New ConsoleWindow With {.processfunction = "extract-rename", .alldecompressioninfo = info})

        Assert.Equal(New Byte() {7, 0, 9, 0}, File.ReadAllBytes(Path.Combine(Dir, "ppt", "ppt200501.bil")))
        Assert.Equal("nrows 1", File.ReadAllText(Path.Combine(Dir, "ppt", "ppt200501.hdr")))
        Assert.True(File.Exists(Path.Combine(Dir, "temp", "readme.txt")))
    End Sub

    <Fact>
    Public Sub RainfallSummariesOfTwoDekads_GiveTotalAndAverageGrids()
        ' The dialog's OK button hands the job over this way: Show, then Close at once.
        Dim console As New ConsoleWindow With {.processfunction = "viewrainfallsummaries", .CloseWhenDone = True}
        With console.wrapper
            .theProcess = "viewrainfallsummaries"
            .rainsumm_currentrainfallFiles_ = {Nothing, WriteGrid("cur1.bil", {10S, 20S}), WriteGrid("cur2.bil", {5S, 0S})}
            .rainsumm_averagerainfallFiles_ = {Nothing, WriteGrid("avg1.bil", {4S, 4S}), WriteGrid("avg2.bil", {6S, 6S})}
            .rainsumm_outputdir_ = Dir & Path.DirectorySeparatorChar
            .rainsumm_outputprefix_ = "r"
            .rainsumm_timeinterval = "dekad"
            .rainsumm_viewtotal = True
            .rainsumm_mask = ""
            .RainfallAnalysisHeader = Grid
        End With

        console.Show()
        console.Close()
        ' The caller's message loop would take the closing; later dialogs of this thread need it gone.
        Application.DoEvents()

        Assert.Equal(New Single() {15, 20}, ReadGrid(console.wrapper.rainsumm_outputdir_ & "rsum.bil"))
        Assert.Equal(New Single() {10, 10}, ReadGrid(console.wrapper.rainsumm_outputdir_ & "ravg.bil"))
    End Sub

    <Fact>
    Public Sub RainfallSummariesDialog_ReadsBackSavedChoicesAndKeepsTheChosenDekads()
        WRSI.ProgramSettingsFilesDirectory = Dir & Path.DirectorySeparatorChar
        WRSI.PPTdataset.DataDateFormat = "YYYYEK"
        File.WriteAllLines(Path.Combine(Dir, "rainfallsummaries.ini"), {"BEGIN RAINFALLSUMMARIES", "  VIEWPCTAVG True", "  MAXPCT 300",
                                                                       "  PCTAVGCOLORTABLE """ & Path.Combine(Dir, "pct.clr") & """", "END RAINFALLSUMMARIES"})
        Dim dialog As New frmViewBasicRainfallSummaries
        dialog.cmbDekadFrom.SelectedItem = "2"
        dialog.cmbDekadTo.SelectedItem = "3"

        dialog.Show()

        Try
            Assert.Equal("Dekad", dialog.cmbTimeInterval.Text)
            Assert.Equal("2 3", dialog.cmbDekadFrom.Text & " " & dialog.cmbDekadTo.Text)
            Assert.True(dialog.chkPctAvg.Checked)
            Assert.Equal("300", dialog.txtMaxPct.Text)
            ' The Show button reads the colour tables from the dialog's own console window.
            Dim processBatch As ConsoleWindow = CType(GetType(frmViewBasicRainfallSummaries).GetField("processBatch", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), ConsoleWindow)
            Assert.Equal(Path.Combine(Dir, "pct.clr"), processBatch.wrapper.PctAvgColorTable)
        Finally
            dialog.Close()
            Application.DoEvents()
        End Try
    End Sub

End Class
