Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Each test serves zipped grids from a local server on 127.0.0.1 (Debian's pyftpdlib, Python's
''' http.server), points a copy of ftpdataregion.txt at it and downloads through
''' InternetFunctions.DownloadDatasets, as Download Data By Date does.
''' </summary>
Public Class DownloadTests
    Implements IDisposable

    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "downloadtests_" & Guid.NewGuid().ToString("N"))
    Private Server As Process

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Dir, "temp"))
        WRSI.ProgramApplicationDataDirectory = Dir & Path.DirectorySeparatorChar
        WRSI.WRSITempDir = Path.Combine(Dir, "temp") & Path.DirectorySeparatorChar
        ' WRSI.main fills the keywords that the settings reader substitutes; none is used here.
        ReDim WRSI.KEYWORDS(0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Server IsNot Nothing AndAlso Not Server.HasExited Then Server.Kill()
    End Sub

    ''' <summary>Puts name.zip, holding the grid name.bil and its header, in the served folder.</summary>
    Private Sub ServeGrid(ByVal folder As String, ByVal name As String, ByVal cells() As Short)
        Dim grid As String = Path.Combine(Dir, name & ".bil")
        MapIO.writeArrayToBilFile(grid, cells, New BilHeader With {.ncols = 2, .nrows = 1, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 0.5})
        Directory.CreateDirectory(Path.Combine(Dir, "served", folder))
        ZipGrid(grid, Path.Combine(Dir, "served", folder, name & ".zip"))
    End Sub

    ''' <summary>Writes ftpdataregion.txt with one default region holding one dekadal dataset.</summary>
    Private Sub WriteDataRegion(ByVal host As String, ByVal folder As String, ByVal parameter As String, ByVal finalprefix As String)
        File.WriteAllLines(Path.Combine(Dir, "ftpdataregion.txt"), {
            "BEGIN REGION Local DEFAULTREGION",
            "FTPINFO " & parameter,
            "  remotehost " & host,
            "  remotedirectory /" & folder & "/",
            "  username anonymous",
            "  password password",
            "  filedateformat YYYYEK",
            "  fileprefix " & folder,
            "  filesuffix .zip",
            "  uncompresseddataformat bil",
            "  uncompresseddatadateformat YYYYEK",
            "  uncompresseddataprefix " & folder,
            "  uncompresseddatasuffix .bil",
            "  finaldateformat YYYYEK",
            "  finaldirectory """ & Path.Combine(Dir, "data") & Path.DirectorySeparatorChar & """",
            "  finalprefix " & finalprefix,
            "  finalsuffix .bil",
            "  dataparameter " & parameter,
            "END FTPINFO",
            "END REGION"})
    End Sub

    ''' <summary>
    ''' Downloads the dekads up to ToDate's, back numDekads, silently; the console window that
    ''' DownloadDatasets shows is closed once its job is done (after 60 s at most).
    ''' </summary>
    Private Shared Sub Download(ByVal parameter As String, ByVal todekad As Integer, ByVal numDekads As Integer)
        Dim opts As New DownloadOptions With {.DataParameters = {Nothing, parameter}, .Data_Duration = DataDuration.Dekad,
                                              .ToDate = New ADate With {.Year = 2024, .Month = 1, .Day = todekad}, .NumDekads = numDekads}
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     For Each console As ConsoleWindow In Application.OpenForms.OfType(Of ConsoleWindow)().ToList()
                                         If console.wrapper.ThreadComplete Or clock.Elapsed.TotalSeconds > 60 Then console.Close()
                                     Next
                                 End Sub
            tmr.Start()
            InternetFunctions.DownloadDatasets(opts, True)
        End Using
    End Sub

    Private Function FinalGrid(ByVal name As String) As Short()
        Dim cells() As Short = Nothing
        MapIO.ReadAnyBilImageTo1D_ShortArray(Path.Combine(Dir, "data", name), cells)
        Return cells
    End Function

    <Fact>
    Public Sub TwoDekadsFromFtpServer_EndInTheDatasetFiles()
        ServeGrid("rain", "rain202401", {1S, 2S})
        ServeGrid("rain", "rain202402", {3S, 4S})
        WriteDataRegion(StartServer("ftp", Path.Combine(Dir, "served"), Server), "rain", "Rainfall", "ppt")

        Download("Rainfall", 2, 1)

        Assert.Equal(New Short() {1, 2}, FinalGrid("ppt202401.bil"))
        Assert.Equal(New Short() {3, 4}, FinalGrid("ppt202402.bil"))
    End Sub

    <Fact>
    Public Sub OneDekadFromFtpServer_ListedAsALink_EndsInTheDatasetFile()
        ' The served name links to the archive, so its listing line ends "rain202401.zip -> real/rain202401.zip".
        ServeGrid("rain", "rain202401", {1S, 2S})
        Dim served As String = Path.Combine(Dir, "served", "rain")
        Directory.CreateDirectory(Path.Combine(served, "real"))
        File.Move(Path.Combine(served, "rain202401.zip"), Path.Combine(served, "real", "rain202401.zip"))
        Process.Start(New ProcessStartInfo("ln", "-s real/rain202401.zip rain202401.zip") With {.WorkingDirectory = served, .UseShellExecute = False}).WaitForExit()
        WriteDataRegion(StartServer("ftp", Path.Combine(Dir, "served"), Server), "rain", "Rainfall", "ppt")

        Download("Rainfall", 1, 0)

        Assert.Equal(New Short() {1, 2}, FinalGrid("ppt202401.bil"))
    End Sub

    <Fact>
    Public Sub OneDekadFromHttpServer_EndsInTheDatasetFile()
        ServeGrid("pet", "pet202403", {5S, 6S})
        WriteDataRegion(StartServer("http", Path.Combine(Dir, "served"), Server), "pet", "PET", "pet")

        Download("PET", 3, 0)

        Assert.Equal(New Short() {5, 6}, FinalGrid("pet202403.bil"))
    End Sub

End Class
