Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Batch jobs whose folders are spelt in mixed case, as the default workspace folders are
''' (GeoCLIM, ProgramSettings, Climate, ...). The batch readers lower-case their values; on Linux
''' the jobs must still reach the folders as spelt on disk and make no lower-case copies of them.
''' </summary>
Public Class BatchPathCaseTests
    Implements IDisposable

    ''' <summary>
    ''' The BatchPathCase_ prefix puts upper-case letters into the folder name, so its lower-cased
    ''' spelling differs from it. ToString("N") writes the Guid digits without dashes.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "BatchPathCase_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Climate, spelt as in the default workspace, holds the grids the runs read.
    ''' </summary>
    Private ReadOnly Rain As String = Dir & "Climate" & Path.DirectorySeparatorChar
    Private ReadOnly Output As String = Dir & "Output" & Path.DirectorySeparatorChar
    ''' <summary>
    ''' A 2 by 2 grid of 1-unit cells, shared by every grid written here.
    ''' </summary>
    Private ReadOnly Grid As New BilHeader With {.ncols = 2, .nrows = 2, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 1.5}
    ''' <summary>The output and temporary folders the other tests find, put back after the folder is deleted.</summary>
    Private ReadOnly FoundOutputFolder As String = WRSI.Settings4Outputs.OutputFolder, FoundTempDir As String = WRSI.WRSITempDir

    ''' <summary>
    ''' Points the shared WRSI settings at the test folder. It also writes the dekad 1 station file
    ''' and rain grid that the IRE runs read.
    ''' </summary>
    Public Sub New()
        ' A copy of the shipped workspace: the IRE map picture reads its colour table.
        CopyShippedWorkspace(Dir)
        Directory.CreateDirectory(Rain)
        Directory.CreateDirectory(Output)
        Directory.CreateDirectory(Dir & "Temp")
        Directory.CreateDirectory(Dir & "regions")
        ' An empty region file, while the analysis region is set to none below.
        File.WriteAllText(Dir & "regions" & Path.DirectorySeparatorChar & "test.region", "")
        WRSI.ProgramSettingsFilesDirectory = Dir
        WRSI.ProgramApplicationDataDirectory = Dir
        WRSI.WRSITempDir = Dir & "Temp" & Path.DirectorySeparatorChar
        WRSI.KEYWORDS = New DictionaryEntry(0) {}
        WRSI.UserModelSettings.AnalysisRegion = "none"
        WRSI.Settings4Outputs.OutputFolder = Output
        GISfuncs.userMaps = New VectorMapSet(0) {}
        ' Row by row the cells hold 20, 40, 30 and 50. Each station below lies in one cell and
        ' reads 5 more than it.
        MapIO.writeArrayToBilFile(Rain & "rain202001.bil", {20S, 40S, 30S, 50S}, Grid)
        File.WriteAllLines(Dir & "stn202001.csv", {"a,0.6,1.4,25", "b,1.4,1.4,45", "c,0.6,0.6,35", "d,1.4,0.6,55"})
    End Sub

    ''' <summary>
    ''' Only the output and temp folders are put back here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
        WRSI.Settings4Outputs.OutputFolder = FoundOutputFolder
        WRSI.WRSITempDir = FoundTempDir
    End Sub

    ''' <summary>
    ''' Runs the batch file in a console window shown modally, as the text editor does, until its job
    ''' is done; message boxes are closed, and after 60 s every window, so that no test waits for ever.
    ''' </summary>
    Friend Shared Function RunBatch(ByVal batchfile As String) As ConsoleWindow
        Settle()
        ' The console runs the WRSIbatch process on the batch file and closes itself when the job
        ' is done, which ends ShowDialog.
        Dim console As New ConsoleWindow With {.processfunction = "WRSIbatch", .CloseWhenDone = True}
        console.wrapper.theProcess = "WRSIbatch"
        console.wrapper.batchcommandsfile = batchfile
        ' Times the 60 s limit after which every window, the console included, is closed.
        Dim clock As Stopwatch = Stopwatch.StartNew()
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing while ShowDialog and
        ' any message box run their modal loops.
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     ' ToList copies OpenForms, so closing forms does not change
                                     ' the collection being walked.
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         ' AndAlso binds tighter than OrElse: any modal form other
                                         ' than the console is closed on every tick, and after 60
                                         ' s every form is. BeginInvoke posts the close to run
                                         ' after this handler, and it needs a created handle.
                                         If f.IsHandleCreated AndAlso (f IsNot console AndAlso f.Modal OrElse clock.Elapsed.TotalSeconds > 60) Then f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                     Next
                                 End Sub
            tmr.Start()
            ' Blocks until the console closes, either by itself or by the timer.
            console.ShowDialog()
        End Using
        ' The closed console still holds the wrapper and its message log for the assertions.
        Return console
    End Function

    ''' <summary>The lower-case spelling of the test folder was never made.</summary>
    Private Sub AssertNoLowerCaseCopy()
        ' On a case-sensitive file system the lower-cased path is a separate folder, which exists
        ' only if some step made it from a lower-cased setting.
        Assert.False(Directory.Exists(Dir.ToLower), Dir.ToLower & " was made")
    End Sub

    <Fact>
    Public Sub BatchIreBlock_ReadsAndWritesTheMixedCaseFolders()
        ' The station, grid and output folders are given in their mixed-case spelling.
        File.WriteAllLines(Dir & "ire.gbl", {"BEGIN IRE", "  STATIONFOLDER """ & Dir & """", "  STATIONPREFIX stn", "  STATIONDATEFORMAT YYYYEK", "  STATIONSUFFIX .csv",
                                             "  GRIDFOLDER """ & Rain & """", "  GRIDPREFIX rain", "  GRIDDATEFORMAT YYYYEK", "  GRIDSUFFIX .bil",
                                             "  DATEBRACKET FROM 2020/01/1 TO 2020/01/1", "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX ire",
                                             "  OUTPUTDATEFORMAT YYYYEK", "  OUTPUTSUFFIX .bil", "END IRE"})

        Dim console As ConsoleWindow = RunBatch(Dir & "ire.gbl")

        Assert.Contains("Co-interpolation complete", console.wrapper.ConsoleMessageLog)
        Assert.Equal(4, ReadGrid(Output & "ire202001.bil").Length)
        AssertNoLowerCaseCopy()
    End Sub

    <Fact>
    Public Sub BatchIreCommand_ReadsAndWritesTheMixedCaseFolders()
        ' A one-line IRE command that names whole file paths instead of folder, prefix and date
        ' settings.
        File.WriteAllLines(Dir & "ire1.gbl", {"IRE STATIONFILE """ & Dir & "stn202001.csv"" GRIDFILE """ & Rain & "rain202001.bil"" OUTPUTFILE """ & Output & "ire1.bil""" &
                                              " DELIMITER comma SEARCHRADIUS 500 WEIGHTPOWER 2 MINSTNS 2 MAXSTNS 10 MAXEFFECTIVEDIST 100 FUZZFACTOR 1 INTERPOLATIONALGORITHM idw_o" &
                                              " INTERPOLATIONALGORITHMDEK idw_o FORCEDLONGRANGEVAL 1 FORCEDLONGRANGEVALDEK 1 DIAGNOSTICOUTPUTS false"})

        RunBatch(Dir & "ire1.gbl")

        Assert.Equal(4, ReadGrid(Output & "ire1.bil").Length)
        AssertNoLowerCaseCopy()
    End Sub

    <Fact>
    Public Sub BatchUnbiasRfeBlock_ReadsAndWritesTheMixedCaseFolders()
        ' The rainfall climatology is 30 in every cell and the RFE average is 20, both for dekad
        ' 1. EK names them by dekad alone, as 01.
        MapIO.writeArrayToBilFile(Rain & "clim01.bil", {30S, 30S, 30S, 30S}, Grid)
        MapIO.writeArrayToBilFile(Rain & "avg01.bil", {20S, 20S, 20S, 20S}, Grid)
        File.WriteAllLines(Dir & "unbias.gbl", {"BEGIN UNBIASRFE", "  RFEFOLDER """ & Rain & """", "  RFEPREFIX rain", "  RFESUFFIX .bil", "  RFEDATEFORMAT YYYYEK",
                                                "  OUTPUTFOLDER """ & Output & """", "  OUTPUTPREFIX ubrf", "  OUTPUTSUFFIX .bil", "  OUTPUTDATEFORMAT YYYYEK",
                                                "  DATEBRACKET FROM 2020/01/1 TO 2020/01/1",
                                                "  RAINCLIMFOLDER """ & Rain & """", "  RAINCLIMPREFIX clim", "  RAINCLIMSUFFIX .bil", "  RAINCLIMDATEFORMAT EK",
                                                "  RFEAVGFOLDER """ & Rain & """", "  RFEAVGPREFIX avg", "  RFEAVGSUFFIX .bil", "  RFEAVGDATEFORMAT EK", "END UNBIASRFE"})

        ' Scaled by 40 / 30, the cells 20, 40, 30 and 50 give 26.7, 53.3, 40 and 66.7, which are
        ' read back as the whole numbers below.
        RunBatch(Dir & "unbias.gbl")

        ' Each cell scaled by (30 + 10) / (20 + 10).
        Assert.Equal(New Single() {27, 53, 40, 67}, ReadGrid(Output & "ubrf202001.bil"))
        AssertNoLowerCaseCopy()
    End Sub

    <Fact>
    Public Sub BatchGridAlgebraBlock_SavesInTheMixedCaseFolder()
        ' Loads the grid from Climate, doubles it and saves it to Output, so 20, 40, 30 and 50
        ' become 40, 80, 60 and 100.
        File.WriteAllLines(Dir & "double.gbl", {"BEGIN GRIDALGEBRA", "SETOUTPUTFOLDER """ & Output & """", "rain=""" & Rain & "rain202001.bil""", "double=rain*2",
                                                "SAVE double """ & Output & "double.bil""", "END GRIDALGEBRA"})

        Dim console As ConsoleWindow = RunBatch(Dir & "double.gbl")

        Assert.Equal(New Single() {40, 80, 60, 100}, ReadGrid(Output & "double.bil"))
        Assert.Contains("File Saved", console.wrapper.ConsoleMessageLog)
        AssertNoLowerCaseCopy()
    End Sub

    ''' <summary>Fills step 3 of the batch assistant for one file per dekad, stn*.csv in the test folder, and idw*.bil outputs.</summary>
    Private Sub FillStationAndOutputBoxes(ByVal step3 As frmBatchAssist3, ByVal missingValue As String)
        ' The one-file option is turned off so that the folder, prefix, date format and suffix
        ' boxes apply. Prefix stn and suffix .csv find stn202001.csv, and idw with .bil gives
        ' idw202001.bil.
        step3.chkst1file.Checked = False
        step3.txtStationFolder.Text = Dir
        step3.txtMissingValue.Text = missingValue
        step3.txtStationPrefix.Text = "stn"
        step3.cmbStationDateFormat.SelectedIndex = 1
        step3.txtStationSuffix.Text = ".csv"
        step3.chkiregeoclim.Checked = False
        step3.chkDIAGNOSTICOUTPUTS.Checked = False
        step3.txtOutputFolder.Text = Output
        step3.txtOutputPrefix.Text = "idw"
        step3.cmbOutputDateFormat.SelectedIndex = 1
        step3.txtOutputSuffix.Text = ".bil"
    End Sub

    ''' <summary>
    ''' Going back to step 2 and on again empties step 3's minimum number of stations. Finishing
    ''' must then show one dialog asking for it.
    ''' </summary>
    <Fact>
    Public Sub BatchAssistantIdw_FinishWithTheStationMinimumEmptied_AsksForIt()
        ' The dataset options are replaced with a one-element array before the assistant is
        ' stepped through.
        WRSI.ClimateParamDatasetOptions = New ClimateDataset(0) {}
        Dim step3 As frmBatchAssist3 = WRSI.BatchAssistStep3
        WRSI.BatchAssistStep1.optIDWinterpolation.Checked = True
        Run(WRSI.BatchAssistStep1, "cmdNext_Click")
        Run(WRSI.BatchAssistStep2b, "cmdNext_Click")
        ' Back to step 2 and on again: the step's boxes are emptied, the minimum number of stations
        ' among them, which is set under Advanced Options.
        Run(step3, "cmdPrevious_Click")
        Run(WRSI.BatchAssistStep2b, "cmdNext_Click")
        FillStationAndOutputBoxes(step3, "-9999")
        Dim asked As New List(Of String)

        ' On each tick the timer records the title of each open modal form and closes it, so a
        ' dialog raised inside cmdNext_Click is neither left open nor missed.
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                                         asked.Add(f.Text)
                                         f.Close()
                                     Next
                                 End Sub
            tmr.Start()
            Run(step3, "cmdNext_Click")
        End Using

        ' Exactly one dialog was raised, and its title is Missing Information.
        Assert.Equal({"Missing Information"}, asked)
        step3.Hide()
    End Sub

    ''' <summary>
    ''' Station b holds the missing value -99. The assistant's missing-value box must carry -99 into
    ''' the script it builds.
    ''' </summary>
    <Fact>
    Public Sub BatchAssistantIdw_TheStationMissingValueReachesTheRun()
        ' Station b is missing, written as -99; the others lie between 25 and 55.
        File.WriteAllLines(Dir & "stn202001.csv", {"a,0.6,1.4,25", "b,1.4,1.4,-99", "c,0.6,0.6,35", "d,1.4,0.6,55"})
        WRSI.ClimateParamDatasetOptions = New ClimateDataset(0) {}
        Dim step2 As frmBatchAssist2b = WRSI.BatchAssistStep2b
        Dim step3 As frmBatchAssist3 = WRSI.BatchAssistStep3
        WRSI.BatchAssistStep1.optIDWinterpolation.Checked = True
        Run(WRSI.BatchAssistStep1, "cmdNext_Click")
        step2.cmbTimeInterval.SelectedIndex = 2
        ' The from and to years are both 2020, the year of the station file and the grid.
        For Each pick As ComboBox In {step2.cmbYearFrom, step2.cmbYearTo}
            pick.SelectedItem = "2020"
        Next
        step2.cmbMonthTo.SelectedIndex = 0
        step2.cmbDekadTo.SelectedIndex = 0
        Run(step2, "cmdNext_Click")
        ' -99 matches station b's entry.
        FillStationAndOutputBoxes(step3, "-99")
        step3.txtMinStns.Text = "2"
        step3.chkSampleGrid.Checked = True
        step3.txtSampleGridFile.Text = Rain & "rain202001.bil"
        Dim script As String = ""
        ' Each form opened while step 3 finishes is closed. For the text editor, its script text
        ' is kept and ExitNow is set on it before the close.
        Answering(Sub(f)
                      If TypeOf f Is frmTextEditor Then script = CType(f, frmTextEditor).RichTextBox1.Text : CType(f, frmTextEditor).ExitNow = True
                      f.Close()
                  End Sub, Sub() Run(step3, "cmdNext_Click"))
        ' The captured script becomes the batch file run below.
        File.WriteAllText(Dir & "idw.gbl", script)

        RunBatch(Dir & "idw.gbl")

        ' An inverse-distance average of 25, 35 and 55 lies between 25 and 55. Taking -99 in as a
        ' value would pull the cells near b below 25.
        Assert.All(ReadGrid(Output & "idw202001.bil"), Sub(cell) Assert.InRange(cell, 25, 55))
    End Sub

    <Fact>
    Public Sub CalcAnomaliesDialog_ReadsBackItsMixedCaseFolders()
        File.WriteAllLines(Dir & "calcanomalies.ini", {"BEGIN CALCANOMALIES", "OUTFOLDER False """ & Output & """", "CURRFOLDER """ & Rain & """",
                                                       "AVGFOLDER """ & Rain & """", "END CALCANOMALIES"})
        Dim frm As New frmCalcAnomalies

        Run(frm, "frmCalcAnomalies_Load")

        ' Compared exactly, so a folder shown in lower case would not match.
        Assert.Equal(Rain, frm.txtCurrFolder.Text)
        Assert.Equal(Rain, frm.txtAvgFolder.Text)
        Assert.Equal(Output, frm.txtOutputFolder.Text)
        AssertNoLowerCaseCopy()
    End Sub

End Class
