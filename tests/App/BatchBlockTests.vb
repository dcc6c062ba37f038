Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Batch blocks run from the text editor: errors in their settings, settings carried from one
''' block to the next, and validation runs that are refused.
''' </summary>
Public Class BatchBlockTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a folder of its own under the temp path, named by a fresh Guid. The trailing
    ''' separator lets every other path here be built by plain concatenation, as in Dir &amp;
    ''' "Temp".
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "BatchBlock_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' The batch runs write their outputs here, so an empty folder means a run wrote nothing.
    ''' </summary>
    Private ReadOnly Output As String = Dir & "Output" & Path.DirectorySeparatorChar
    ''' <summary>The output and temporary folders the other tests find, put back after the folder is deleted.</summary>
    Private ReadOnly FoundOutputFolder As String = WRSI.Settings4Outputs.OutputFolder, FoundTempDir As String = WRSI.WRSITempDir

    ''' <summary>
    ''' Points the program's shared WRSI settings at the test folder, so the batch runs in this
    ''' class read and write there. Dispose puts back only the output and temp folders.
    ''' </summary>
    Public Sub New()
        ' A copy of the shipped workspace: the IRE map picture reads its colour table.
        CopyShippedWorkspace(Dir)
        Directory.CreateDirectory(Output)
        Directory.CreateDirectory(Dir & "Temp")
        ' File.WriteAllText does not create folders, so this needs the regions folder from the
        ' workspace copy. The region's one setting sends WRSIDataDir to the data folder under Dir,
        ' where the IREGEOCLIM run is checked for its PPT grid.
        File.WriteAllText(Dir & "regions" & Path.DirectorySeparatorChar & "test.region", "WRSIDataDir, " & Dir & "data" & vbCrLf)
        WRSI.ProgramSettingsFilesDirectory = Dir
        WRSI.ProgramApplicationDataDirectory = Dir
        WRSI.WRSITempDir = Dir & "Temp" & Path.DirectorySeparatorChar
        ' Replaces the keyword array with a new one-element array before any run.
        WRSI.KEYWORDS = New DictionaryEntry(0) {}
        ' The region list is read again from this workspace, whose test region keeps its data here.
        WRSI.regionList.Clear()
        ' Names the test.region written above.
        WRSI.UserModelSettings.AnalysisRegion = "test"
        WRSI.Settings4Outputs.OutputFolder = Output
        GISfuncs.userMaps = New VectorMapSet(0) {}
        ' A 2 by 2 grid of 1-unit cells whose upper-left cell centre is (0.5, 1.5). Row by row its
        ' cells hold 20 and 40 at y 1.5, then 30 and 50 at y 0.5.
        MapIO.writeArrayToBilFile(Dir & "rain202001.bil", {20S, 40S, 30S, 50S}, New BilHeader With {.ncols = 2, .nrows = 2, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 1.5})
        ' Rows are id, x, y and value. Each station sits inside one cell and reads 5 above it: a
        ' at (0.6, 1.4) gives 25 over the cell of 20, and d at (1.4, 0.6) gives 55 over 50.
        File.WriteAllLines(Dir & "stn202001.csv", {"a,0.6,1.4,25", "b,1.4,1.4,45", "c,0.6,0.6,35", "d,1.4,0.6,55"})
    End Sub

    ''' <summary>
    ''' The region list read from the deleted workspace is cleared as well, and the folders found at
    ''' construction are put back last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
        WRSI.regionList.Clear()
        Settle()
        WRSI.Settings4Outputs.OutputFolder = FoundOutputFolder
        WRSI.WRSITempDir = FoundTempDir
    End Sub

    ''' <summary>An IRE block over the test's station file and grid, with its header and date bracket.</summary>
    Private Function IreBlock(ByVal header As String, ByVal datebracket As String, ParamArray more() As String) As String()
        ' Lines are, in order: BEGIN, the four station settings, the four grid settings,
        ' DATEBRACKET, then the extra lines and END. Callers replace entries by index, so index 3
        ' must stay STATIONDATEFORMAT and index 7 GRIDDATEFORMAT; a line added before them would
        ' shift both.
        Return {"BEGIN " & header, "  STATIONFOLDER """ & Dir & """", "  STATIONPREFIX stn", "  STATIONDATEFORMAT YYYYEK", "  STATIONSUFFIX .csv",
                "  GRIDFOLDER """ & Dir & """", "  GRIDPREFIX rain", "  GRIDDATEFORMAT YYYYEK", "  GRIDSUFFIX .bil", "  DATEBRACKET " & datebracket}.Concat(more).Concat({"END " & header}).ToArray
    End Function

    ''' <summary>
    ''' Month 13 in the first bracket makes the IRE block fail. The algebra block then names an
    ''' analysis image, none.bil, that is not in the folder.
    ''' </summary>
    <Fact>
    Public Sub BatchBlocks_WithABadSetting_ShowTheErrorAndRunNothing()
        File.WriteAllLines(Dir & "bad.gbl", IreBlock("IRE", "FROM 2020/13/1 TO 2020/01/1", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX ire", "  OUTPUTDATEFORMAT YYYYEK", "  OUTPUTSUFFIX .bil").Concat(
                           {"BEGIN GRIDALGEBRA", "SETANALYSISIMAGE """ & Dir & "none.bil""", "rain=""" & Dir & "rain202001.bil""", "SAVE rain """ & Output & "rain.bil""", "END GRIDALGEBRA"}))

        Dim console As ConsoleWindow = BatchPathCaseTests.RunBatch(Dir & "bad.gbl")

        ' The IRE block's message once; the algebra block's is shown in its message box only, after the line before SAVE ran.
        Dim datebracket As String = "datebracket Error" & vbCrLf & "The datebracket does not contain appropriate 'to' and 'from' date brackets" & vbCrLf
        ' The whole log is compared, so a second copy of the date-bracket message, or any line of
        ' the algebra block after its rain assignment, fails the assertion.
        Assert.Equal("Reading batch commands... " & vbCrLf & datebracket & "Calculating: rain=""" & Dir & "rain202001.bil""" & vbCrLf, console.wrapper.ConsoleMessageLog)
        ' Neither the IRE output nor the rain.bil that SAVE names was written.
        Assert.Empty(Directory.GetFiles(Output))
    End Sub

    ''' <summary>
    ''' The IREGEOCLIM block carries no output settings of its own. Its precipitation grid is
    ''' expected under the data folder that test.region names, and none in Output.
    ''' </summary>
    <Fact>
    Public Sub BatchIreGeoclimAfterIre_WritesThePptGridInTheRegionData()
        File.WriteAllLines(Dir & "ire.gbl", IreBlock("IRE", "FROM 2020/01/1 TO 2020/01/1", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX ire", "  OUTPUTDATEFORMAT YYYYEK", "  OUTPUTSUFFIX .bil").Concat(
                           IreBlock("IREGEOCLIM", "FROM 2020/01/1 TO 2020/01/1")))

        BatchPathCaseTests.RunBatch(Dir & "ire.gbl")

        Assert.Empty(Directory.GetFiles(Output, "*ppt*"))
        ' Four cells, the 2 by 2 layout of the input grid.
        Assert.Equal(4, ReadGrid(Dir & "data/PPT/ppt202001.bil").Length)
    End Sub

    ''' <summary>
    ''' The station file gives b a value of -5. The run must stop before it writes val.csv, and the
    ''' statistics table from an earlier run must be left as it was.
    ''' </summary>
    <Fact>
    Public Sub ValidateChirp_RefusedForANegativeStationValue_AddsNoRowsAndDrawsNoGraphs()
        ' The statistics table of an earlier run.
        Dim stats As String = Output & "OutputStatsFile.csv"
        File.WriteAllLines(stats, {"Station,Latitude,Longitude,Station Value,Pixel Value,Grid Value", "a,0.6,1.4,25,25,20", "b,1.4,1.4,45,45,40", "c,0.6,0.6,35,35,30"})
        ' Kept as text, so any appended row or rewrite shows up as a difference.
        Dim earlier As String = File.ReadAllText(stats)
        File.WriteAllLines(Dir & "negative.csv", {"a,0.6,1.4,25", "b,1.4,1.4,-5"})
        Dim frm As New frmValidateRFE
        Run(frm, "frmValidateRFE_Load")
        frm.txtstnfile.Text = Dir & "negative.csv"
        frm.txtBgFile.Text = Dir & "rain202001.bil"
        frm.txtOutput.Text = Output & "val.csv"
        Dim console As ConsoleWindow = RunValidateRFE(frm, Dir)

        Assert.Contains("Station data has negative rainfall values", console.wrapper.ConsoleMessageLog)
        Assert.Equal(earlier, File.ReadAllText(stats))
        ' The statistics table is the only file left in Output, so neither val.csv nor any graph
        ' file was written.
        Assert.Equal({stats}, Directory.GetFiles(Output))
    End Sub

    <Fact>
    Public Sub BatchIre_AfterADekadWithoutStationValues_CoInterpolatesTheNextDekad()
        ' Dekad 1 has a station file with only its header; dekad 2 has values.
        File.WriteAllLines(Dir & "stn202001.csv", {"id,x,y,rain"})
        ' Dekad 1's station file has only a header row. The bracket FROM 2020/01/1 TO 2020/01/2
        ' runs dekads 1 and 2 in one block.
        File.WriteAllLines(Dir & "stn202002.csv", {"a,0.6,1.4,25", "b,1.4,1.4,45", "c,0.6,0.6,35", "d,1.4,0.6,55"})
        ' The same 2 by 2 grid, named for dekad 2.
        MapIO.writeArrayToBilFile(Dir & "rain202002.bil", {20S, 40S, 30S, 50S}, New BilHeader With {.ncols = 2, .nrows = 2, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 1.5})
        File.WriteAllLines(Dir & "two.gbl", IreBlock("IRE", "FROM 2020/01/1 TO 2020/01/2", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX ire", "  OUTPUTDATEFORMAT YYYYEK", "  OUTPUTSUFFIX .bil"))

        Dim console As ConsoleWindow = BatchPathCaseTests.RunBatch(Dir & "two.gbl")

        Assert.Contains("Co-interpolation complete", console.wrapper.ConsoleMessageLog)
        ' The PNG map is written beside the dekad 2 output and named like it.
        Assert.True(File.Exists(Output & "ire202002.png"))
    End Sub

    ''' <summary>
    ''' Three IRE blocks in one file. The middle one reads monthly station files, and the third goes
    ''' back to dekadal ones.
    ''' </summary>
    <Fact>
    Public Sub BatchIreDekadThenMonthToDekadThenDekad_RunsAllThreeBlocks()
        Dim grid As New BilHeader With {.ncols = 2, .nrows = 2, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 1.5}
        MapIO.writeArrayToBilFile(Dir & "rain202002.bil", {20S, 40S, 30S, 50S}, grid)
        MapIO.writeArrayToBilFile(Dir & "rain202003.bil", {20S, 40S, 30S, 50S}, grid)
        ' The same block as the others except for its prefix. Index 3, its STATIONDATEFORMAT, is
        ' replaced next; under YYYYMM the January 2020 station file is stn202001.csv, the same
        ' file the dekadal blocks read.
        Dim monthToDekad As String() = IreBlock("IRE", "FROM 2020/01/1 TO 2020/01/1", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX m2d", "  OUTPUTDATEFORMAT YYYYEK", "  OUTPUTSUFFIX .bil")
        ' Monthly station files onto dekadal grids.
        monthToDekad(3) = "  STATIONDATEFORMAT YYYYMM"
        File.WriteAllLines(Dir & "three.gbl", IreBlock("IRE", "FROM 2020/01/1 TO 2020/01/1", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX first", "  OUTPUTDATEFORMAT YYYYEK", "  OUTPUTSUFFIX .bil").Concat(
                           monthToDekad).Concat(IreBlock("IRE", "FROM 2020/01/1 TO 2020/01/1", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX last", "  OUTPUTDATEFORMAT YYYYEK", "  OUTPUTSUFFIX .bil")))

        BatchPathCaseTests.RunBatch(Dir & "three.gbl")

        Assert.Equal(4, ReadGrid(Output & "first202001.bil").Length)
        ' The middle block's output is found under dekad 3 of January, whose grid rain202003.bil
        ' is written above, though its bracket names dekad 1.
        Assert.Equal(4, ReadGrid(Output & "m2d202003.bil").Length)
        ' The third block writes dekad 1 again under its own prefix, so the monthly format of the
        ' block before was not kept for it.
        Assert.Equal(4, ReadGrid(Output & "last202001.bil").Length)
    End Sub

    ''' <summary>The lines of the station file that the split of the multistation file wrote for the period named.</summary>
    Private Function SplitStations(ByVal dateName As String) As String()
        ' Path.Combine adds the separators between Temp, RainStations and the file name, for
        ' example raingauge2020071.csv for the first period of July.
        Return File.ReadAllLines(Path.Combine(Dir & "Temp", "RainStations", "raingauge" & dateName & ".csv"))
    End Function

    ''' <summary>
    ''' One multistation file feeds two runs, first pentads 36 and 37 and then dekad 19. Each
    ''' period's split file must hold the value from its own column.
    ''' </summary>
    <Fact>
    Public Sub BatchIreMultistationFile_PentadAndSecondHalfDekadColumns_SplitEachPeriodFromItsColumn()
        ' One row per station and year: id, x, y, year, and from column 5 on a value equal to its column number.
        Dim values As String = String.Join(",", Enumerable.Range(5, 72))
        ' Enumerable.Range(5, 72) yields 5 to 76, so each row has 76 columns and the value in
        ' column n is n.
        File.WriteAllLines(Dir & "multi.csv", {"a,0.6,1.4,2020," & values, "b,1.4,1.4,2020," & values, "c,0.6,0.6,2020," & values, "d,1.4,0.6,2020," & values})
        Dim grid As New BilHeader With {.ncols = 2, .nrows = 2, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 1.5}
        ' Grids for pentads 36 and 37 and for dekad 19, each named by year and period of the year.
        For Each name As String In {"rain202036.bil", "rain202037.bil", "rain202019.bil"}
            MapIO.writeArrayToBilFile(Dir & name, {20S, 40S, 30S, 50S}, grid)
        Next
        ' A single missing value, and the station columns given in two halves.
        Dim pentads As String() = IreBlock("IRE", "FROM 2020/06/6 TO 2020/07/1", "  MISSINGVALUERANGE -9999", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX pentad", "  OUTPUTDATEFORMAT YYYYPT", "  OUTPUTSUFFIX .bil",
                                           "  MULTISTATIONFILE """ & Dir & "multi.csv""", "  BEGIN FILEDETAILS", "    DELIMITER comma", "    MISSINGVAL -9999", "    STNIDCOL 1", "    LONGCOL 2", "    LATCOL 3", "    YEARCOL 4",
                                           "    PENTAD01TO36COLS 5 40", "    PENTAD37TO72COLS 41 76", "  END FILEDETAILS")
        ' Index 7 is GRIDDATEFORMAT: the grids here are named by pentad of the year.
        pentads(7) = "  GRIDDATEFORMAT YYYYPT"
        File.WriteAllLines(Dir & "pentads.gbl", pentads)
        File.WriteAllLines(Dir & "dekads.gbl", IreBlock("IRE", "FROM 2020/07/1 TO 2020/07/1", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX dekad", "  OUTPUTDATEFORMAT YYYYEK", "  OUTPUTSUFFIX .bil",
                                           "  MULTISTATIONFILE """ & Dir & "multi.csv""", "  BEGIN FILEDETAILS", "    DELIMITER comma", "    MISSINGVAL -9999", "    STNIDCOL 1", "    LONGCOL 2", "    LATCOL 3", "    YEARCOL 4",
                                           "    DEK01TO18COLS 5 22", "    DEK19TO36COLS 23 40", "  END FILEDETAILS"))

        BatchPathCaseTests.RunBatch(Dir & "pentads.gbl")

        ' Pentads 36 and 37 are the last of June and the first of July.
        Assert.Equal({"a,0.6,1.4,40", "b,1.4,1.4,40", "c,0.6,0.6,40", "d,1.4,0.6,40"}, SplitStations("2020066"))
        ' PENTAD01TO36COLS 5 40 puts pentad 36 in column 40, and PENTAD37TO72COLS 41 76 starts
        ' pentad 37 at column 41. That is why the split files hold 40 and 41.
        Assert.Equal({"a,0.6,1.4,41", "b,1.4,1.4,41", "c,0.6,0.6,41", "d,1.4,0.6,41"}, SplitStations("2020071"))
        Assert.Equal(4, ReadGrid(Output & "pentad202036.bil").Length)
        Assert.Equal(4, ReadGrid(Output & "pentad202037.bil").Length)
        ' The single value given to MISSINGVALUERANGE is written to the run's .des file as both
        ' ends of the range.
        Assert.Contains("  MISSINGVALUERANGE -9999 -9999", File.ReadAllLines(Output & "pentad202037.des"))

        ' The dekad run writes the split file for the first period of July under the same name,
        ' raingauge2020071.csv, replacing the pentad one.
        BatchPathCaseTests.RunBatch(Dir & "dekads.gbl")

        ' Dekad 19, the first of July.
        Assert.Equal({"a,0.6,1.4,23", "b,1.4,1.4,23", "c,0.6,0.6,23", "d,1.4,0.6,23"}, SplitStations("2020071"))
        ' Dekad 19 is the first of DEK19TO36COLS 23 40, hence the value 23 in every split row. Its
        ' grid is dekad202019.bil.
        Assert.Equal(4, ReadGrid(Output & "dekad202019.bil").Length)
    End Sub

    <Fact>
    Public Sub BatchIreMultistationFile_WithStationNamesInTheHeaderRow_SplitsEachStationAtItsLocation()
        ' Column 1 holds a day/month/year date, 5 January 2020. The header row names stations a to
        ' d over columns 2 to 5, matching STNCOLSRANGE 2 5.
        File.WriteAllLines(Dir & "names.csv", {"date,a,b,c,d", "05/01/2020,25,45,35,55"})
        ' The location file also lists a station without data, and lists the stations in another order.
        File.WriteAllLines(Dir & "locations.csv", {"e,2.4,2.4", "d,1.4,0.6", "c,0.6,0.6", "b,1.4,1.4", "a,0.6,1.4"})
        ' The daily grid, named by YYYYMMDD for 5 January 2020.
        MapIO.writeArrayToBilFile(Dir & "rain20200105.bil", {20S, 40S, 30S, 50S}, New BilHeader With {.ncols = 2, .nrows = 2, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 1.5})
        ' Station names come from the header row and locations from locations.csv, matched by the
        ' id in its column 1.
        Dim daily As String() = IreBlock("IRE", "FROM 2020/01/5 TO 2020/01/5", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX ire", "  OUTPUTDATEFORMAT YYYYMMDD", "  OUTPUTSUFFIX .bil",
                                         "  MULTISTATIONFILE """ & Dir & "names.csv""", "  BEGIN FILEDETAILS", "    DELIMITER comma", "    MISSINGVAL -9999", "    NUMHDRLINES 1", "    HEADERROW 1",
                                         "    NAMESINHEADERROW TRUE", "    STNCOLSRANGE 2 5", "    DMYDATECOL 1", "    STNLOCNFILE """ & Dir & "locations.csv""", "    STNLOCNIDCOL 1", "    LONGCOL 2", "    LATCOL 3", "  END FILEDETAILS")
        ' Indices 3 and 7 are the station and grid date formats, and both become daily here.
        daily(3) = "  STATIONDATEFORMAT YYYYMMDD"
        daily(7) = "  GRIDDATEFORMAT YYYYMMDD"
        File.WriteAllLines(Dir & "daily.gbl", daily)
        ' The next command's file has one station per row, and none of the header row's settings.
        Dim dekads As String = String.Join(",", Enumerable.Range(5, 18))
        ' Range(5, 18) gives 5 to 22, one value for each of dekads 1 to 18 from column 5 on, so
        ' dekad 1 reads 5.
        File.WriteAllLines(Dir & "rows.csv", {"a,0.6,1.4,2020," & dekads, "b,1.4,1.4,2020," & dekads, "c,0.6,0.6,2020," & dekads, "d,1.4,0.6,2020," & dekads})
        ' This block sets none of the daily block's header-row or location-file settings, so its
        ' stations and coordinates must all come from rows.csv itself.
        File.WriteAllLines(Dir & "rows.gbl", IreBlock("IRE", "FROM 2020/01/1 TO 2020/01/1", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX dekad", "  OUTPUTDATEFORMAT YYYYEK", "  OUTPUTSUFFIX .bil",
                                         "  MULTISTATIONFILE """ & Dir & "rows.csv""", "  BEGIN FILEDETAILS", "    DELIMITER comma", "    MISSINGVAL -9999", "    STNIDCOL 1", "    LONGCOL 2", "    LATCOL 3", "    YEARCOL 4", "    DEK01TO18COLS 5 22", "  END FILEDETAILS"))

        BatchPathCaseTests.RunBatch(Dir & "daily.gbl")

        ' The split follows the header order a to d, with each station's coordinates from the
        ' location file. Station e has no column and is left out.
        Assert.Equal({"a,0.6,1.4,25", "b,1.4,1.4,45", "c,0.6,0.6,35", "d,1.4,0.6,55"}, SplitStations("20200105"))
        Assert.Equal(4, ReadGrid(Output & "ire20200105.bil").Length)

        BatchPathCaseTests.RunBatch(Dir & "rows.gbl")

        ' Dekad 1 is column 5, so every station reads 5, and all four rows are split, a included.
        Assert.Equal({"a,0.6,1.4,5", "b,1.4,1.4,5", "c,0.6,0.6,5", "d,1.4,0.6,5"}, SplitStations("2020011"))
        Assert.Equal(4, ReadGrid(Output & "dekad202001.bil").Length)
    End Sub

End Class
