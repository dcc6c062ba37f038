Imports System.Drawing
Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Jobs that need the files the workspace ships, pictures read or written through GDI+, or the
''' fixed C:\ files of the developer routines. Paths are lower case because the batch reader
''' lower-cases its arguments.
''' </summary>
Public Class WorkspaceFileTests

    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "workspacetests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    ''' <summary>The workspace as the build lays it down beside the program.</summary>
    Private ReadOnly Shipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ProgramSettings") & Path.DirectorySeparatorChar
    Private ReadOnly Grid As New BilHeader With {.ncols = 2, .nrows = 1, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 0.5}

    Public Sub New()
        Directory.CreateDirectory(Dir & "regions")
        WRSI.ProgramSettingsFilesDirectory = Dir
        WRSI.ProgramApplicationDataDirectory = Dir
        WRSI.KEYWORDS = New DictionaryEntry(0) {}
    End Sub

    ''' <summary>A region of the two cells of Grid, made the analysis region.</summary>
    Private Sub UseTwoCellRegion()
        File.WriteAllLines(Dir & "regions" & Path.DirectorySeparatorChar & "two.region", {"minLat, 0.5", "maxLat, 0.5", "minLon, 0.5", "maxLon, 1.5", "PixelLat, 1", "PixelLon, 1", "initialDekad, 1"})
        WRSI.readRegions()
        WRSI.UserModelSettings.AnalysisRegion = "two"
    End Sub

    ''' <summary>Runs job with the working folder at Dir, where Mono opens the fixed C:\ paths.</summary>
    Private Sub InWorkingFolder(ByVal job As Action)
        Dim was As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = Dir
        Try
            job()
        Finally
            Environment.CurrentDirectory = was
        End Try
    End Sub

    <Fact>
    Public Sub EditRegion_TheAfricaRegionOfAdd_AcceptsTheShippedMask()
        WRSI.MakeDefaultRegions("EAC")
        WRSI.readRegions()
        Dim africa As RegionSet = WRSI.ReadARegion("Africa")
        ' The mask as the workspace ships it, which the region names under its data folder.
        africa.defaultMaskName = Shipped & "data\static\Africa_chirps_mask.bil"
        Assert.Null(WRSI.CheckRegionSetForDataErrors(africa))
    End Sub

    <Fact>
    Public Sub AddRegions_WestAfrica_EachCountryExtentHoldsItsTowns()
        WRSI.MakeDefaultRegions("West Africa")
        WRSI.readRegions()
        ' Towns near the ends of each country, as longitude, latitude.
        For Each country In {Tuple.Create("Gambie", {-16.58, 13.45, -13.8, 13.5}), Tuple.Create("Nigeria", {3.38, 6.45, 13.15, 11.85, 5.24, 13.06, 8.32, 4.95})}
            Dim extent As RegionSet = WRSI.ReadARegion(country.Item1)
            For i As Integer = 0 To country.Item2.Length - 1 Step 2
                Assert.InRange(country.Item2(i), extent.minLon, extent.maxLon)
                Assert.InRange(country.Item2(i + 1), extent.minLat, extent.maxLat)
            Next
        Next
    End Sub

    <Fact>
    Public Sub WRSIMask_TheShippedMaskIsInTheAfricaRegionOnACommaDecimalMachine()
        WRSI.MakeDefaultRegions("EAC")
        WRSI.readRegions()
        Dim africa As RegionSet = WRSI.ReadARegion("Africa")
        Dim was As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        Try
            ' As ReadMask checks the mask before a WRSI run; the header is read with its dot decimals.
            Assert.True(GISfuncs.IsBilInRegion(Shipped & "data\static\Africa_chirps_mask.bil", africa))
            Assert.Equal(0.5F, GISfuncs.hdr_xdim)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
        End Try
    End Sub

    <Fact>
    Public Sub ClimatologicalAnalysisSPI_ReadsTheShippedTableIntoTheSPIGrid()
        WRSI.ProgramApplicationDataDirectory = Shipped
        WRSI.Settings4Outputs.OutputFolder = Dir
        Dim sums As New List(Of String)
        For year As Integer = 2001 To 2004
            sums.Add(Dir & "sum" & year & ".bil")
            MapIO.writeArrayToBilFile(sums.Last(), New Short() {CShort(10 * (year - 2000)), CShort(10 * (year - 2000) + 10)}, Grid)
        Next
        Dim spi As New SPIcalculator
        spi.CalculateSPI(sums(2), 2001, 2004, sums.ToArray(), "Jan_Dek1_to_Jan_Dek3", Dir & "spi.bil", Grid)
        Assert.All(spi.SPIgridX100, Sub(v) Assert.InRange(v, 1, 99))
    End Sub

    <Fact>
    Public Sub ShippedColourTables_DrawTheValuesOfTheirMapsInDistinctClasses()
        ' Each table with values its caller draws: a 0/1 mask (Manually Edit Mask), rainfall sums of up
        ' to three, up to nine and more dekads (rainfall summaries), r² x 100 and the coefficient of variation
        ' in percent (Climatological Analysis).
        For Each drawn In {Tuple.Create("Mask.clr", New Short() {0, 1}), Tuple.Create("DRFE.CLR", New Short() {0, 60, 120, 300}),
                           Tuple.Create("DRFE_HIGH.CLR", New Short() {0, 250, 450, 900}), Tuple.Create("DRFE_VHIGH.CLR", New Short() {0, 1000, 2000, 3000}),
                           Tuple.Create("count100_0-10.clr", New Short() {0, 30, 50, 70, 100}), Tuple.Create("count.clr", New Short() {0, 20, 60, 150})}
            Dim cells(drawn.Item2.Length - 1, 0) As Short
            For i As Integer = 0 To drawn.Item2.Length - 1 : cells(i, 0) = drawn.Item2(i) : Next
            ' The class each cell is painted with, as the viewer reads and matches the table; 0 is black.
            Dim table = GraphicFuncsFree.ReadColorTableToCatGraphics(Shipped & "colors" & Path.DirectorySeparatorChar & drawn.Item1)
            Dim classes = RasterDisplayFunctions.FormatByteImageTo2DByteArrayForClrTbl0(cells, GraphicFuncsFree.ReadCatGraphicsToColorTableInfo(table), 1, drawn.Item2.Length).Cast(Of Byte)()
            Assert.DoesNotContain(CByte(0), classes)
            Assert.Equal(drawn.Item2.Length, classes.Distinct().Count())
        Next
    End Sub

    ''' <summary>An 8 x 8 JPEG whose EXIF DateTimeOriginal is taken ("yyyy:MM:dd HH:mm:ss").</summary>
    Friend Shared Sub WritePhoto(ByVal photo As String, ByVal taken As String)
        Dim jpeg As New MemoryStream
        Using bmp As New Bitmap(8, 8)
            bmp.Save(jpeg, Imaging.ImageFormat.Jpeg)
        End Using
        ' A little-endian TIFF block: IFD0 at 8 points to the Exif IFD at 26, whose one entry
        ' holds the 20 characters of the date at 44.
        Dim exif As New MemoryStream
        Using w As New BinaryWriter(exif)
            w.Write(System.Text.Encoding.ASCII.GetBytes("Exif" & vbNullChar & vbNullChar & "II*" & vbNullChar))
            w.Write(8) : w.Write(CUShort(1)) : w.Write(CUShort(&H8769)) : w.Write(CUShort(4)) : w.Write(1) : w.Write(26) : w.Write(0)
            w.Write(CUShort(1)) : w.Write(CUShort(&H9003)) : w.Write(CUShort(2)) : w.Write(20) : w.Write(44) : w.Write(0)
            w.Write(System.Text.Encoding.ASCII.GetBytes(taken & vbNullChar))
        End Using
        Dim body() As Byte = exif.ToArray(), image() As Byte = jpeg.ToArray()
        Dim app1() As Byte = {&HFF, &HE1, CByte((body.Length + 2) >> 8), CByte((body.Length + 2) And &HFF)}
        File.WriteAllBytes(photo, image.Take(2).Concat(app1).Concat(body).Concat(image.Skip(2)).ToArray())
    End Sub

    <Fact>
    Public Sub PhotoPoint_PutsThePhotoOnTheTrackIntoTheShapefile()
        Directory.CreateDirectory(Dir & "photos")
        WritePhoto(Dir & "photos" & Path.DirectorySeparatorChar & "img1.jpg", "2020:03:15 10:30:00")
        File.WriteAllLines(Dir & "track.csv", {"lon,lat,alt,x,time,a,b,c", "36.8,-1.3,1700,0,2020-03-15-10:00:00,0,0,0", "36.9,-1.2,1750,0,2020-03-15-11:00:00,0,0,0"})
        ' The arguments as PhotoPoint's Run hands them to its worker.
        PhotoModule.GetPhotoInfo({Dir & "photos", Dir & "photos.txt", Dir & "track.csv", "0", "0", "3600", "True", "photolink", "", "False", "", "0", "False"})
        Assert.StartsWith("36.85, -1.25, 15/3/2020 10:30:00, img1.jpg", File.ReadAllLines(Dir & "photos.txt")(1))
        Assert.Equal(1, MapIO.ReadShapefileTable(Dir & "photos.shp").Rows.Count)
    End Sub

    <Fact>
    Public Sub PhotoPoint_PutsAPhotoTakenInTheSecondOfTwoTrackPointsOnTheLaterPoint()
        ' Two track points logged in one second and a photo taken in it, searched from point 1 as
        ' an earlier photo of the run leaves the search.
        GeoLocatePhoto.lastintervalstartindex = 1
        Dim track(,) As Double = {{0, 0, 0}, {0, 36.8, 36.9}, {0, -1.3, -1.2}, {0, 1700, 1750}}
        Dim found As longlat = GeoLocatePhoto.GetPhotoLongLat("img1.jpg", track, New Long() {0, 1000, 1000}, 1000, 3600, True)
        Assert.Equal(36.9, found.longitude)
        Assert.Equal(-1.2, found.latitude)
    End Sub

    <Fact>
    Public Sub BatchIRE_SavesTheGraphInTheOutputFolder()
        File.WriteAllText(Dir & "regions" & Path.DirectorySeparatorChar & "test.region", "")
        WRSI.UserModelSettings.AnalysisRegion = "none"
        ' The installed colour tables, and no map overlays for the graph, loaded as the start does.
        FileIO.FileSystem.CopyDirectory(Shipped & "colors", Dir & "colors")
        File.WriteAllText(Dir & "GeoCLIM_mapSettings.txt", "")
        GISfuncs.initializeMaps()
        Directory.CreateDirectory(Dir & "out")
        MapIO.writeArrayToBilFile(Dir & "rain200101.bil", New Short() {10, 20, 30, 40, 50, 60, 70, 80, 90}, New BilHeader With {.ncols = 3, .nrows = 3, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 2.5})
        File.WriteAllLines(Dir & "stn200101.csv", {"a,0.5,0.5,15", "b,2.5,0.5,45", "c,1.5,1.5,40", "d,0.5,2.5,5", "e,2.5,2.5,35"})
        File.WriteAllLines(Dir & "ire.gbl", {"BEGIN IRE", "  STATIONFOLDER """ & Dir & """", "  STATIONPREFIX ""stn""", "  STATIONDATEFORMAT YYYYEK", "  STATIONSUFFIX "".csv""",
                                            "  DELIMITER ,", "  GRIDFOLDER """ & Dir & """", "  GRIDPREFIX ""rain""", "  GRIDDATEFORMAT YYYYEK", "  GRIDSUFFIX "".bil""",
                                            "  DATEBRACKET FROM 2001/1/1 TO 2001/1/1", "  OUTPUTFOLDER """ & Dir & "out""", "  OUTPUTPREFIX ""ire""", "  OUTPUTDATEFORMAT YYYYEK",
                                            "  OUTPUTSUFFIX "".bil""", "  MISSINGVALUERANGE -9999 -9999", "END IRE"})
        Dim console As New ConsoleWindow With {.processfunction = "WRSIbatch", .CloseWhenDone = True}
        console.wrapper.theProcess = "WRSIbatch"
        console.wrapper.batchcommandsfile = Dir & "ire.gbl"

        ' As the batch editor's Run shows it; a run still going after 60 s fails the test.
        ShowDialogUntilDone(console)

        Assert.True(File.Exists(Dir & "out" & Path.DirectorySeparatorChar & "ire200101.png"))
    End Sub

    <Fact>
    Public Sub CropCycleFromDEM_ReadsTheDemAtItsFixedPath()
        Assert.Equal(New Single() {15, 13}, ShortCropCycleFromDEM(1800, 1300))
    End Sub

    ''' <summary>Runs the DEM job on a two-cell DEM and returns its short-variety lengths.</summary>
    Private Function ShortCropCycleFromDEM(ParamArray elevations As Short()) As Single()
        UseTwoCellRegion()
        Dim dem As String = Path.Combine(Dir, "C:", "Work", "Data", "DEM")
        Directory.CreateDirectory(Path.Combine(dem, "dembasedlgp"))
        MapIO.writeArrayToBilFile(Path.Combine(dem, "afdemgeo01.bil"), elevations, Grid)
        ' The paths the menu item passes.
        InWorkingFolder(Sub() WRSI.CalcCropCycleLengthFromDEM("C:\Work\Data\DEM\afdemgeo01.bil", -9999, "C:\Work\Data\DEM\dembasedlgp\", 18, 9))
        Return ReadGrid(Path.Combine(dem, "dembasedlgp", "shortvar130.bil"))
    End Function

    <Fact>
    Public Sub CropCycleFromDEM_NoDataElevation_GetsTheShortestLength()
        Assert.Equal(New Single() {15, 9}, ShortCropCycleFromDEM(1800, -9999))
    End Sub

    <Fact>
    Public Sub DaysToOctadsPET_ReadsTheDailyGridsAtTheFixedPath()
        Dim data As String = Path.Combine(Dir, "C:", "Work", "Data")
        Dim daily As String = Path.Combine(data, "daily RFE and PET from EDC", "Daily PET", "unzipped")
        Directory.CreateDirectory(daily)
        Directory.CreateDirectory(Path.Combine(data, "PET Octadal", "temp"))
        For day As Integer = 1 To 8
            MapIO.writeArrayToBilFile(Path.Combine(daily, "et0101" & day.ToString("00") & ".bil"), New Short() {CShort(100 * day), 100}, Grid)
        Next
        ' The README's folders hold for a second run.
        For pass As Integer = 1 To 2
            File.Delete(Path.Combine(data, "PET Octadal", "PEToct2001001.bil"))
            InWorkingFolder(Sub() Run(WRSI.mainform, "MenuItem9_Click"))
            Assert.Equal(New Single() {36, 8}, ReadGrid(Path.Combine(data, "PET Octadal", "PEToct2001001.bil")))
        Next
    End Sub

End Class
