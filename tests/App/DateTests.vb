Imports GeoCLIMv1
Imports GeoCLIMv1.DateFunctions
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Date arithmetic, date file names, the download date bracket, octads summed from daily grids,
''' zipping a file and the saved graphing environment.
''' </summary>
Public Class DateTests
    Implements IDisposable

    ''' <summary>
    ''' Each xUnit test runs on a new instance, so each test gets its own empty folder under the
    ''' system temp path, named with a fresh GUID.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "datetests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deletes recursively, so the grids and archives the tests write go with the folder.
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub DekadsAndPentads_StepAcrossMonthAndYearEnds()
        ' Dekad 3 of December is dekad 36 of the year. Adding 5 gives 41, which is dekad 5 of
        ' 2024, the second of February. Taking 4 from January's first dekad (37 counted from 2023)
        ' gives 33, the third of November.
        Dim lastDekad2023 As DekDate = MakeDekDate(3, 12, 2023)
        Assert.Equal(MakeDekDate(1, 1, 2024), AddDekads(lastDekad2023, 1))
        Assert.Equal(MakeDekDate(2, 2, 2024), AddDekads(lastDekad2023, 5))
        Assert.Equal(MakeDekDate(3, 11, 2023), SubtractDekads(MakeDekDate(1, 1, 2024), 4))
        ' Subtract2Dekads takes its second argument from its first, so the later date comes first
        ' here to give +5.
        Assert.Equal(5, Subtract2Dekads(MakeDekDate(2, 2, 2024), lastDekad2023))
        Assert.Equal(MakeDekDate(1, 1, 2024), EK2YMK(37, 2023))

        ' Pentads run 6 to a month and 72 to a year. Adding 7 to pentad 72 gives 79, which is
        ' pentad 7 of 2024, the first of February. Pentad 13 (1 March) less 7 gives pentad 6, the
        ' last of January.
        Dim lastPentad2023 As PentadDate = MakePentadDate(6, 12, 2023)
        Assert.Equal(MakePentadDate(1, 1, 2024), AddPentads(lastPentad2023, 1))
        Assert.Equal(MakePentadDate(1, 2, 2024), AddPentads(lastPentad2023, 7))
        Assert.Equal(MakePentadDate(6, 1, 2024), SubtractPentads(MakePentadDate(1, 3, 2024), 7))
        Assert.Equal(-7, Subtract2Pentads(lastPentad2023, MakePentadDate(1, 2, 2024)))
        ' The result is the pentad that opens the dekad, 2k - 1: February's second dekad gives its
        ' third pentad.
        Assert.Equal(MakePentadDate(3, 2, 2024), Dekad2Pentad(MakeDekDate(2, 2, 2024)))
    End Sub

    <Fact>
    Public Sub ThirdDekadOfFebruary_RunsToTheMonthsLastDay()
        ' 2024 is a leap year, so the third dekad of February runs from the 21st to the 29th, 9
        ' days against 8 in 2023.
        Dim firstDay, lastDay As ADate
        GetDekadStartAndEndDays(MakeDekDate(3, 2, 2024), firstDay, lastDay)
        Assert.Equal(MakeDayDate(21, 2, 2024), firstDay)
        Assert.Equal(MakeDayDate(29, 2, 2024), lastDay)
        Assert.Equal(9, GetNumDaysInDekad(MakeDekDate(3, 2, 2024)))
        Assert.Equal(8, GetNumDaysInDekad(MakeDekDate(3, 2, 2023)))
        Assert.Equal(28, GetLastDayInPentad(MakePentadDate(6, 2, 2023)))
        ' Gives 8 although the dekad in 2024 holds 9 days.
        Assert.Equal(8, GetAvgNumDaysInDekad(MakeDekDate(3, 2, 2024)))
        ' Julian day 60 of a leap year is 29 February, which falls in dekad 6, the third of
        ' February.
        Assert.Equal(MakeDekDate(3, 2, 2024), EK2YMK(Jdaytodekad(60, True), 2024))
    End Sub

    <Fact>
    Public Sub FileName_FollowsEachDateFormat()
        ' For the first dekad of February 2001: EK is the two-digit dekad of the year (04), MM the
        ' month, K the dekad within the month. Lower-case codes give the same result. A format of
        ' K alone gives the unpadded 4.
        Dim dekad As DekDate = MakeDekDate(1, 2, 2001)
        Assert.Equal("ppt200104.bil", MakeDekadDateFileName("YYYYEK", dekad, "ppt", ".bil"))
        Assert.Equal("ppt2001021.bil", MakeDekadDateFileName("yyyymmk", dekad, "ppt", ".bil"))
        Assert.Equal("ppt01021.bil", MakeDekadDateFileName("YYMMK", dekad, "ppt", ".bil"))
        Assert.Equal("ppt4.bil", MakeDekadDateFileName("K", dekad, "ppt", ".bil"))
        ' The averaged name leaves out the year and keeps only the dekad part.
        Assert.Equal("avg04.bil", MakeAvgDekadDateFileName("YYYYEK", dekad, "avg", ".bil"))

        ' Pentad 5 of March is pentad 2 × 6 + 5 = 17 of the year, which PT writes. An empty prefix
        ' and suffix leave the bare date.
        Dim pentad As PentadDate = MakePentadDate(5, 3, 2002)
        Assert.Equal("2002035", MakePentadDateFileName("YYYYMMP", pentad, "", ""))
        Assert.Equal("200217", MakePentadDateFileName("yyyypt", pentad, "", ""))
        Assert.Equal("17", MakeAvgPentadDateFileName("YYPT", pentad, "", ""))

        ' For 5 February 2001, D writes the day unpadded (5), DD pads it (05), and JJJ gives the
        ' day of the year, 31 + 5 = 036.
        Dim day As ADate = MakeDayDate(5, 2, 2001)
        Assert.Equal("et20010205", MakeDateFileName("YYYYMMDD", day, "et", ""))
        Assert.Equal("et01025", MakeDateFileName("YYMMD", day, "et", ""))
        Assert.Equal("et2001036", MakeDateFileName("YYYYJJJ", day, "et", ""))

        Assert.Equal("chirps200102.tif", MakeMonthDateFileName("YYYYMM", MakeMonthDate(2, 2001), "chirps", ".tif"))
        Assert.Equal("chirps012.tif", MakeMonthDateFileName("YYM", MakeMonthDate(2, 2001), "chirps", ".tif"))

        ' The duration follows from the letters in any case: J means day, P pentad, K dekad, and M
        ' alone month.
        Assert.Equal(DataDuration.Day, GetDataDuration("yyjjj"))
        Assert.Equal(DataDuration.Pentad, GetDataDuration("MMP"))
        Assert.Equal(DataDuration.Dekad, GetDataDuration("YYEK"))
        Assert.Equal(DataDuration.Month, GetDataDuration("YYYYM"))
        ' A missing format is answered False instead of raising.
        Assert.False(IsDateFormatDekadal(Nothing))
    End Sub

    ''' <summary>The first day of the dekad before the one holding d.</summary>
    Private Shared Function DekadBefore(ByVal d As Date) As Date
        ' (Day - 1) \ 10 capped at 2 finds the start of d's dekad (day 1, 11 or 21), and one day
        ' before it is the last day of the dekad before. The cap sends day 31 to 21. For 5 March
        ' 2024: 1 March, then 29 February, then 21 February.
        Dim lastDayBefore As Date = New Date(d.Year, d.Month, Math.Min((d.Day - 1) \ 10, 2) * 10 + 1).AddDays(-1)
        Return New Date(lastDayBefore.Year, lastDayBefore.Month, Math.Min((lastDayBefore.Day - 1) \ 10, 2) * 10 + 1)
    End Function

    Private Shared Function ReadDownloadBlock(ByVal ParamArray lines() As String) As DownloadOptions
        ' Joins the lines with CRLF and closes the block with END DOWNLOAD, so the reader reads
        ' exactly one command from memory.
        Dim reader As New StreamReader(New MemoryStream(Text.Encoding.ASCII.GetBytes(String.Join(vbCrLf, lines) & vbCrLf & "END DOWNLOAD")))
        Return WRSI.readDownloadBatchCommand(reader)
    End Function

    <Fact>
    Public Sub DownloadDateBracket_ReadsNowKeywordsAndFromTo()
        ' Index 1 of the keyword table is given the name that the block writes as NOWDEKADMINUS1$.
        ReDim WRSI.KEYWORDS(1)
        WRSI.KEYWORDS(1).Key = "nowdekadminus1"
        ' The expected dates are worked out from today, so the test holds whatever day it runs.
        Dim lastDekad As Date = DekadBefore(Date.Today)
        Dim dekadBeforeIt As Date = DekadBefore(lastDekad)

        Dim options As DownloadOptions = ReadDownloadBlock("  DATEBRACKET FROM NOWDEKADMINUS1$ SUBTRACT 1", "  DATADURATION Dekad")

        ' A dekadal ADate keeps the dekad number in Day. A dekad starting on the 21st gives (21 -
        ' 1) \ 10 + 1 = 3.
        Assert.Equal(MakeDayDate((lastDekad.Day - 1) \ 10 + 1, lastDekad.Month, lastDekad.Year), options.ToDate)
        Assert.Equal(MakeDayDate((dekadBeforeIt.Day - 1) \ 10 + 1, dekadBeforeIt.Month, dekadBeforeIt.Year), options.FromDate)
        Assert.Equal(1, options.NumDekads)

        ' For daily data the count is the number of days from FROM to TO. 27 February to 2 March
        ' 2024 is 4 days, the leap day included.
        options = ReadDownloadBlock("  DATEBRACKET FROM 2024/02/27 TO 2024/03/02", "  DATADURATION Day")
        Assert.Equal(MakeDayDate(27, 2, 2024), options.FromDate)
        Assert.Equal(4, options.NumDekads)
    End Sub

    <Fact>
    Public Sub DailyGrids_AreSummedIntoComplete8DayOctads()
        Dim grid As New BilHeader With {.ncols = 2, .nrows = 1, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 0.5}
        For d As Integer = 1 To 12
            ' Day d writes d into the first cell and 1 into the second, for 1 to 12 January 2001.
            MapIO.writeArrayToBilFile(Path.Combine(Dir, MakeDateFileName("YYMMDD", MakeDayDate(d, 1, 2001), "et", ".bil")), New Short() {CShort(d), 1}, grid)
        Next

        ' Octads are named after their first day of the year, so octad 1 (days 1–8) sums to 1 + …
        ' + 8 = 36 and 8 × 1 = 8. Days 9–12 hold only 4 of 8 days, so no grid starting on day 9 is
        ' written.
        MakeOctadsFromDaily(2001, 2001, Dir, "et", "YYMMDD", ".bil", Dir, "PEToct", "YYYYOC1", ".bil", -9999, -9999)

        Dim octad() As Single = Nothing
        MapIO.ReadAnyBilImageTo1D_FloatArray(Path.Combine(Dir, "PEToct2001001.bil"), octad)
        Assert.Equal(New Single() {36, 8}, octad)
        Assert.False(File.Exists(Path.Combine(Dir, "PEToct2001009.bil")))
    End Sub

    <Fact>
    Public Sub ZipFiles_PutsTheFileAloneInItsArchive()
        Dim source As String = Path.Combine(Dir, "rain.txt")
        File.WriteAllText(source, "12")

        Compressing.Compress(source, Path.Combine(Dir, "rain.zip"))

        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(Path.Combine(Dir, "rain.zip"))
            ' The entry holds only the file name, with no folder part.
            Assert.Equal({"rain.txt"}, zip.EntryFileNames.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub GraphingEnvironment_IsReadBackAsSaved()
        ' The map name has a space and the output folder ends in a separator, so both must come
        ' back whole. UseMask and MaskName are left unset.
        Dim saved As New GraphingEnvironmentSettings With {.GraphByPixel = True, .VectorMapName = "C:\maps\admin 2.shp", .OutputDir = "C:\graphs\", .GraphsAllAtOnce = True}
        Dim file As String = Path.Combine(Dir, "env.txt")

        WRSI.WriteGraphingEnvironment(saved, file)
        Dim read As GraphingEnvironmentSettings = WRSI.ReadGraphingEnvironment(file)

        Assert.True(read.GraphByPixel And read.GraphsAllAtOnce And Not read.UseMask)
        Assert.Equal(saved.VectorMapName, read.VectorMapName)
        Assert.Equal(saved.OutputDir, read.OutputDir)
        ' An unset mask name reads back as an empty string, not Nothing.
        Assert.Equal("", read.MaskName)
    End Sub

End Class
