Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Consoles and forms whose jobs run on a worker thread: what they show, and that they show it
''' from the program's own thread.
''' </summary>
Public Class ConsoleLogTests
    Implements IDisposable

    ''' <summary>
    ''' Each test-class instance gets its own folder under the temp path, named by a GUID without
    ''' hyphens, and the trailing separator lets every path below be built by plain concatenation.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "consolelogtests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Process of the local file server the first test starts; Dispose kills it if it is still
    ''' running.
    ''' </summary>
    Private Server As Process

    Public Sub New()
        Directory.CreateDirectory(Dir & "temp")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the instance after each test, so a server left running by a failed
        ' assertion is stopped here too.
        If Server IsNot Nothing AndAlso Not Server.HasExited Then Server.Kill()
    End Sub

    <Fact>
    Public Sub BatchDownloads_ShowTheirConsolesOnTheBatchWindowsThread_EachWithItsOwnDekads()
        ' The batch player refreshes the user settings first, which needs a region and the keywords.
        WRSI.KEYWORDS = New DictionaryEntry(0) {}
        ' These settings are reached through WRSI rather than this instance, so the test points
        ' them at its own folder before the batch reads them.
        WRSI.ProgramSettingsFilesDirectory = Dir
        WRSI.ProgramApplicationDataDirectory = Dir
        WRSI.WRSITempDir = Dir & "temp" & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Dir & "regions")
        File.WriteAllText(Dir & "regions" & Path.DirectorySeparatorChar & "test.region", "")
        WRSI.UserModelSettings.AnalysisRegion = "none"
        ' The server holds the first and third dekads only.
        Directory.CreateDirectory(Dir & "served")
        ' The first block below asks for dekads 1 to 2 and the second for 3 to 4, so each block
        ' finds one of these files and misses one.
        For Each name As String In {"rain202401", "rain202403"}
            MapIO.writeArrayToBilFile(Dir & name & ".bil", New Short() {1, 2}, New BilHeader With {.ncols = 2, .nrows = 1, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 0.5})
            ZipGrid(Dir & name & ".bil", Dir & "served" & Path.DirectorySeparatorChar & name & ".zip")
        Next
        ' The PPTDEKAD source fetches rain*.zip from the server root, unpacks rain*.bil and
        ' renames it to ppt*.bil in Dir\data; all three date formats are YYYYEK, so a served
        ' rain202401 ends as ppt202401.
        File.WriteAllLines(Dir & "ftpdataregion.txt", {
            "BEGIN REGION Local DEFAULTREGION", "FTPINFO PPTDEKAD", "  remotehost " & StartServer("ftp", Dir & "served", Server), "  remotedirectory /",
            "  username anonymous", "  password password", "  filedateformat YYYYEK", "  fileprefix rain", "  filesuffix .zip",
            "  uncompresseddataformat bil", "  uncompresseddatadateformat YYYYEK", "  uncompresseddataprefix rain", "  uncompresseddatasuffix .bil",
            "  finaldateformat YYYYEK", "  finaldirectory """ & Dir & "data" & Path.DirectorySeparatorChar & """", "  finalprefix ppt",
            "  finalsuffix .bil", "  dataparameter Rainfall", "END FTPINFO", "END REGION"})
        ' Two DOWNLOAD blocks make the batch open one download console per block, and the two
        ' brackets share no dekad.
        File.WriteAllLines(Dir & "download.gbl", {"BEGIN DOWNLOAD", "  DATAPARAMETERS Rainfall", "  DATEBRACKET FROM 2024/01/1 TO 2024/01/2",
                                                  "  DATADURATION Dekad", "END DOWNLOAD", "BEGIN DOWNLOAD", "  DATAPARAMETERS Rainfall",
                                                  "  DATEBRACKET FROM 2024/01/3 TO 2024/01/4", "  DATADURATION Dekad", "END DOWNLOAD"})
        Dim batch As New ConsoleWindow With {.processfunction = "WRSIbatch"}
        batch.wrapper.theProcess = "WRSIbatch"
        batch.wrapper.batchcommandsfile = Dir & "download.gbl"
        ' Stays Nothing if no download console ever opens, and the assertions below then fail on
        ' it.
        Dim download As ConsoleWindow = Nothing

        ' The download console is closed once it shows its finished state.
        Using tmr As New Timer With {.Interval = 100}
            ' A Windows Forms timer ticks on the thread that created it, here the test thread, and
            ' only while that thread pumps messages, as the modal batch window does.
            AddHandler tmr.Tick, Sub()
                                     ' ToList copies the matching consoles first because closing a
                                     ' form changes Application.OpenForms during the loop; the
                                     ' last console seen is the one kept for the assertions.
                                     For Each c As ConsoleWindow In Application.OpenForms.OfType(Of ConsoleWindow)().Where(Function(f) f.processfunction = "download-extract-rename-or-sum_up").ToList()
                                         download = c
                                         If c.cmdCancel.Text = "Close" Then c.Close()
                                     Next
                                 End Sub
            ' Started before the blocking call so that it already ticks while the batch window
            ' runs.
            tmr.Start()
            ShowDialogUntilDone(batch)
        End Using

        ' False means the download console belongs to this thread, the one the batch window ran
        ' on.
        Assert.False(download.InvokeRequired)
        ' The server lacks rain202402, so the first block's console logs that failure.
        Assert.Contains("Could not download", download.rtxtMonitor.Text)
        Assert.True(File.Exists(Dir & "data" & Path.DirectorySeparatorChar & "ppt202401.bil"))
        Assert.True(File.Exists(Dir & "data" & Path.DirectorySeparatorChar & "ppt202403.bil"))
    End Sub

    <Fact>
    Public Sub ConsoleTick_ShowsTheLinesTheJobAddsWhileTheBoxIsRewritten()
        Dim console As New ConsoleWindow
        console.wrapper.theProcess = "Downloading"
        console.wrapper.ConsoleMessageLog = "Downloaded rain202401.zip" & vbCrLf
        Dim appended As Boolean = False
        ' The job appends its next line just as the tick puts the log in the box.
        AddHandler console.rtxtMonitor.TextChanged, Sub()
                                                        ' The flag keeps this to one append; without it each
                                                        ' rewrite of the box would add yet another line.
                                                        If Not appended Then appended = True : console.wrapper.ConsoleMessageLog &= "Could not download rain202402.zip" & vbCrLf
                                                    End Sub

        console.Show()
        ' The first tick copies the log while the handler adds a line to it; the second tick must
        ' pick that line up.
        Run(console, "Timer1_Tick")
        Run(console, "Timer1_Tick")
        console.Close()
        ' The caller's message loop would take the closing; later dialogs of this thread need it gone.
        Application.DoEvents()

        Assert.True(appended)
        Assert.Equal(console.wrapper.ConsoleMessageLog, console.rtxtMonitor.Text)
    End Sub

    <Fact>
    Public Sub PhotoPoint_ShowsItsClosingMessageFromTheFormsThread()
        Directory.CreateDirectory(Dir & "photos")
        WorkspaceFileTests.WritePhoto(Dir & "photos" & Path.DirectorySeparatorChar & "img1.jpg", "2020:03:15 10:30:00")
        ' The photo was taken at 10:30 and the track points lie at 10:00 and 11:00, each 1800 s
        ' away and so within the 3600 s allowed below.
        File.WriteAllLines(Dir & "track.csv", {"lon,lat,alt,x,time,a,b,c", "36.8,-1.3,1700,0,2020-03-15-10:00:00,0,0,0", "36.9,-1.2,1750,0,2020-03-15-11:00:00,0,0,0"})
        Dim frm As New PhotoPoint
        frm.txtPhotoFolder.Text = Dir & "photos"
        frm.txtTrackFile.Text = Dir & "track.csv"
        frm.txtOutputFile.Text = Dir & "photos.txt"
        frm.cmbTrackFileType.Text = "photolink"
        frm.txtMaxSecondsDiff.Text = "3600"
        frm.Show()
        ' Thread that created the form; the message box handler compares its own thread against
        ' it.
        Dim ui As Threading.Thread = Threading.Thread.CurrentThread
        Dim onUiThread As Boolean = False
        Dim clock As Stopwatch = Stopwatch.StartNew()

        Answering(Sub(box)
                      onUiThread = Threading.Thread.CurrentThread Is ui
                      box.Close()
                  End Sub, Sub()
                               Run(frm, "btnRun_Click")
                               ' Pumps messages so that updates the job sends to the form get run,
                               ' and gives up after 30 seconds.
                               Do Until frm.lblStatus.Text.EndsWith("photos processed") OrElse clock.Elapsed.TotalSeconds > 30
                                   Application.DoEvents()
                               Loop
                           End Sub, True)
        frm.Close()
        Application.DoEvents()

        Assert.True(onUiThread)
        Assert.Equal("1 photos processed", frm.lblStatus.Text)
    End Sub

End Class
