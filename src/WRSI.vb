' Holds the program's shared state and its startup sequence. Module-level fields keep forms,
' settings, climate datasets and per-pixel grids that other code reads and writes, and main
' prepares the settings folders before opening the main window modally. main locates the
' application data directory and clears leftover settings on the first run after an install. It
' then fills the batch keyword table, makes sure the default settings and schedule files exist,
' and reads the auto-batch schedule. The other routines read and write those settings files, open
' batch files in an editor or a console window, build raster headers from a region's bounds, and
' prefill a date-range dialog with the previous dekad.
Imports gisfunctions.gisTypes
Partial Module WRSI
#Region "Global Variables For WRSI"

    Public aSplash As New SplashScreen1
    Public FinishedLoading As Boolean = False
    ''' <summary>
    ''' Filled by ReadBatchAutoSettings with one entry per BEGIN AUTOBATCH block, starting at index
    ''' 1.
    ''' </summary>
    Public BatchAutoSettings() As BatchAutoTimings
    Public TimeSeriesImageSets() As TimeSeriesImageSet
    Public SingleGraphSets() As SingleGraphSettings
    Public WBSet As WaterBalanceGridDataSet
    ''' <summary>
    ''' Receives the argument array that main is called with. Through Main2 this is a two-element
    ''' array of Nothing, not an empty one.
    ''' </summary>
    Public CommandArgs() As String
    ''' <summary>
    ''' Batch keyword table sized in main to indices 0 to 15. Only slots 1 to 15 get a key, and slot
    ''' 0 stays empty.
    ''' </summary>
    Public KEYWORDS() As DictionaryEntry
    Public afrmWorkspace As New frmWorkspaceSettings
    Public ReinstallError As Boolean = False
    ''' <summary>
    ''' Created when the module's fields are initialized. main sizes and places it, then shows it
    ''' modally, so main does not return until it closes.
    ''' </summary>
    Public mainform As New GeoCLIMmainForm
    Public pptpetLoadProgress As New ProgressBar
    Public pptpetLoadProgress_Value As Integer
    Public saveDatasetsProgress As Integer
    Public apgform As New frmProgressBarForm

#End Region

#Region "Global Variables For BatchAssist"
    Public BatchAssistStep1 As New frmBatchAssist1
    Public BatchAssistStep2b As New frmBatchAssist2b
    Public BatchAssistStep3 As New frmBatchAssist3
#End Region

    Public frmInput2 As New Form
    Public frmInput3 As New Form

    '**************** 4WD
    Public form4WD As New Form

    Public txtInput As New TextBox
    Public lblInput As New Label
    Public InputTexT As String
    Public cropchange As String
    Public switchingParameters As Boolean = False
    Public StopRunNow As Boolean = False

    ''' <summary>
    ''' Frequently used folder that contains settings files for the program
    ''' </summary>
    ''' <remarks></remarks>
    Public ProgramSettingsFilesDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoCLIM\ProgramSettings\"
    Public WRSITempDir As String = ProgramApplicationDataDirectory & "Temp"
    ''' <summary>
    ''' Built from ProgramSettingsFilesDirectory. That field is declared above this one, so it
    ''' already holds its path when this initializer runs.
    ''' </summary>
    Public GeoCLIM_LogFile As String = ProgramSettingsFilesDirectory & "GeoCLIM_LogFile.log"
    ''' <summary>
    ''' Evaluated once, when the module's shared fields are initialized, rather than on each use.
    ''' </summary>
    Public LastUpldLogID As Long = GetLastLogID()
    Private numreadcurrentPPTfiles As Integer = 0

    Public WarnMsgStyle As MsgBoxStyle
    Public OkMsgStyle As MsgBoxStyle
    Public YesNoMsgStyle As MsgBoxStyle
    Public NotifyMsgStyle As MsgBoxStyle
    Public InfoMessage0 As String
    Public InfoMessage1 As String
    Public InfoMessage2 As String
    Public InfoMessage3 As String
    Public InfoMessage4 As String
    Public InfoMessage5 As String
    Public InfoMessage6 As String
    Public InfoMessage7 As String

    Public WorkDir As String

    Public E_WRSI As EnhancedWRSI

    Public LastCurrentPPTdekad As Integer
    Public LastCurrentPPTyear As Integer

    Public UsingLongTermAvgPpt As Boolean
    Public UsingLongTermAvgPet As Boolean

    Public AnalysisHdr As BilHeader
    Public nRows, nCols, nDeks As Integer
    Public CallingInput As String
#Region "OLD Way of doing settings.. things"

    '** THIS IS NO LONGER USED. Replaced by 'Settings4Outputs As OutputConfiguration'
    Public mapSettings() As String

#End Region

    Public readWHCok As Boolean
    Public readMaskok As Boolean
    Public readLGPok As Boolean
    Public readSOSok As Boolean
    Public readWRSIClimOk As Boolean
    Public readSOSclimOK As Boolean
    Public SeasonInitialized As Boolean

    Public photosensitive As Boolean = False
    Public cropList As New Collection
    Public regionList As New Collection
    Public cropType As String = "maize"
    Public PreSeason_kc As Single = 0.15
    Public RegionErrorMessageHasBeenDisplayed As Boolean = False

    Private pp As New WrapGISfunctions

    ''' <summary>
    ''' Set only in main, either to the settings folder itself or to the path prefix read from the
    ''' map settings file. Code that runs before main sees Nothing here.
    ''' </summary>
    Public ProgramApplicationDataDirectory As String
    '***************************************************************
    ' now declare the data matrices as global variables
    Public UserModelSettings_TempCopy As UserSetting
    Public UpldSet As UploadSettings



    Public GeoCLIMDatabase As String

    ''' <summary>
    ''' Filled by ReadClimateDatasetSettingsFromFile. Index 0 is never examined when the default
    ''' datasets are picked.
    ''' </summary>
    Public ClimateParamDatasetOptions() As ClimateDataset
    ''' <summary>
    ''' This field and the four after it hold the entry marked as default for each climate data
    ''' type. They keep their previous value if no entry of that type is flagged.
    ''' </summary>
    Public PPTdataset As ClimateDataset
    Public PETdataset As ClimateDataset
    Public TAVdataset As ClimateDataset
    Public TMNdataset As ClimateDataset
    Public TMXdataset As ClimateDataset
    Public selectedPPTindex As Integer
    Public selectedPETindex As Integer
    Public selectedTAVindex As Integer
    Public selectedTMNindex As Integer
    Public selectedTMXindex As Integer

    Public programstr As String
    Public anIREstr As IREstruct
    Public ErrorMessage As String

    ' climatology 	
    Public pptClim() As Short
    Public petClim() As Short




    ' the precip matrix for a given year, 36 deks total
    Public pptCube(,,) As Short

    ' is the precip set for a given day annual
    Public pptIsAnnual() As Boolean

    ' evaporative demand for a given year
    Public petCube(,,) As Short

    ' precipitation for a particular dek
    Public pptData(,) As Short
    Public sosData(,) As Byte
    Public sosaData(,) As Byte
    Public sosClim(,) As Byte
    Public sospData(,) As Int16
    Public wrsiData(,) As Byte
    Public wstartData(,) As Int16
    ' evaporative demand for a particular dek
    Public petData(,) As Short
    Public setData(,) As Double
    Public swrData(,) As Double
    Public swatData(,) As Single
    Public top15cmsoilwater(,) As Single
    Public swiData(,) As Byte
    Public fracSeasonData(,) As Single
    Public percentSeasonData(,) As Byte

    ' available water holding capacity	
    Public whcData(,) As Short
    ' length of the growing period matrix
    Public lgpData(,) As Byte
    ' the mask for dealing with water regions
    Public maskData(,) As Byte
    ' the wsi adjusted for the length of season
    Public wrsiClim(,) As Byte
    Public wrsiaData(,) As Byte

    Public IsPermWilted(,) As Byte
    Public PermWiltDate(,) As Byte
    ' moved from CWRSI........
    Public totalSurplusWater(,) As Single
    Public totalWaterDeficit(,) As Single
    Public maxSurplusWater(,) As Single
    Public maxWaterDeficit(,) As Single
    '-------------------------------------------------------
    Public totalAETinital(,) As Single
    Public totalWRinitial(,) As Single
    Public totalSurplusWaterInitial(,) As Single
    Public totalWaterDeficitInitial(,) As Single
    '-------------------------------------------------------
    Public totalAETveg(,) As Single
    Public totalWRveg(,) As Single
    Public totalSurplusWaterVeg(,) As Single
    Public totalWaterDeficitVeg(,) As Single
    '-------------------------------------------------------
    Public totalAETflower(,) As Single
    Public totalWRflower(,) As Single
    Public totalSurplusWaterFlower(,) As Single
    Public totalWaterDeficitFlower(,) As Single
    '-------------------------------------------------------
    Public totalAETripe(,) As Single
    Public totalWRripe(,) As Single
    Public totalSurplusWaterRipe(,) As Single
    Public totalWaterDeficitRipe(,) As Single
    Public Wilting1Data(,) As Byte
    Public Wilting2Data(,) As Byte
    Public FloweringL(,) As Byte
    Public WRSIdata_photo(,) As Byte
    Public initialYear As Short
    Public finalDekad As Short
    Public finalYear As Short
    Public seasonOver As Boolean
    Public cropDescription As String
    Public crop_F1, crop_F2, crop_F3 As Single
    Public crop_K1, crop_K2, crop_K3 As Single
    Public crop_r, crop_rini, crop_kp, crop_c1, crop_c2 As Single
    Public currentYear As Short
    Public currentDekad As Short
    Public currentLat, currentLon As Short
    Public FastForward As Boolean
    Public FastBackward As Boolean
    Public InProcess As Boolean
    Public SeasonBegun As Boolean
    Public MultipleYearFirst As Integer
    Public MultipleYearLast As Integer

    Public CalcBestWRSIPercentProgress As Double


    ''' <summary>
    ''' Temporarily stores progress messages about WRSI. 
    ''' </summary>
    ''' <remarks></remarks>
    Public PublicMessage As String
    Public WRSIcalculationProgressPercent As Single
    Private thisprocess As Integer
    ' Upper bound will be as much as there are processors, meaning more then one WRSI process can run (in parallel).....
    Private process_threads() As Threading.Thread '{0 to processcount}

    ' Lower bound will be 0, meaning only one WRSI process can be run at a time.
    ' Warning thisprocess variable must be kept to zero in this case. 
    ' Keep up to date with latest threads


    Public Sub Main2()
        ' A bound of 1 gives a two-element array whose entries are Nothing. main only stores it in
        ' CommandArgs.
        Dim emptyArguments(1) As String
        main(emptyArguments)
    End Sub

    ''' <summary>
    ''' Must run before the rest of the program because it sets ProgramApplicationDataDirectory,
    ''' which the later file paths depend on. Its steps run in order: locate the data directory,
    ''' clean up after a reinstall, create missing default files, read the schedule, show the main
    ''' form.
    ''' </summary>
    Sub main(ByVal CommandArguments As String())

        'Creates the GeoCLIM Application data folder if it doesn't already exist. Indicates that this machine is running this program for the first time.
        If IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoCLIM\ProgramSettings\regions") Then
            ProgramApplicationDataDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoCLIM\ProgramSettings\"
        Else
            ' Without a regions folder, both the user settings and map settings files are needed
            ' to find the data directory. If either is missing, every top-level file in the
            ' settings folder is deleted and startup stops.
            If Not IO.File.Exists(ProgramSettingsFilesDirectory & "GeoCLIM_userSettings.txt") Or Not IO.File.Exists(ProgramSettingsFilesDirectory & "GeoCLIM_mapSettings.txt") Then
                Dim deleteAllFilesInProgramSettingsDirectory() As String
                deleteAllFilesInProgramSettingsDirectory = IO.Directory.GetFiles(ProgramSettingsFilesDirectory)
                For Each apath In deleteAllFilesInProgramSettingsDirectory
                    IO.File.Delete(apath)
                Next
                MsgBox("The workspace apppears to have been moved or deleted. GeoCLIM will now close")
                Exit Sub
            End If
            Dim fullmapsetting As String
            Using streader As New IO.StreamReader(ProgramSettingsFilesDirectory & "geoclim_mapsettings.txt")
                fullmapsetting = streader.ReadToEnd()
            End Using
            ' The application data directory is taken as everything before the first
            ' case-sensitive occurrence of "data" in the map settings text. For example, text
            ' starting "D:\Work\data\maps" yields "D:\Work\". The text must contain "data", since
            ' a -1 index makes Substring throw.
            Dim pathend As Integer = fullmapsetting.IndexOf("data")
            Dim pathStr As String = fullmapsetting.Substring(0, pathend)

            ProgramApplicationDataDirectory = pathStr
        End If

        ' check to see if this a first time run and if so, remove any settings files (.txt or .fhead) from the program folder 
        If System.IO.File.Exists(ProgramSettingsFilesDirectory & "FirstTimeRunSinceInstalled") Then
            ' Any one of the four settings files surviving from an earlier install sets
            ' ReinstallError and triggers the prompt.
            If IO.File.Exists(ProgramApplicationDataDirectory & "ftpdataregion.txt") Or IO.File.Exists(ProgramApplicationDataDirectory & "climatedatasetdefinitions.txt") Or System.IO.File.Exists(ProgramSettingsFilesDirectory & "GeoCLIM_userSettings.txt") Or System.IO.File.Exists(ProgramSettingsFilesDirectory & "GeoCLIM_mapSettings.txt") Then
                ReinstallError = True
                If MsgBox("A previous GeoCLIM installation left some settings files in the program folder. Do you want to clean up these files for a clean install?" & vbCrLf & vbCrLf & "Note: Data files will not be deleted, only settings files", MsgBoxStyle.YesNo, "Clean up Old Settings Files?") = MsgBoxResult.Yes Then
                    Dim deleteAllFilesInProgramApplicationDataDirectory() As String
                    ' Only top-level settings files (.txt or .fhead) in the application data folder
                    ' are deleted. Files in subfolders are not touched.
                    deleteAllFilesInProgramApplicationDataDirectory = IO.Directory.GetFiles(ProgramApplicationDataDirectory)
                    For Each afile In deleteAllFilesInProgramApplicationDataDirectory
                        Dim afileExt As String = IO.Path.GetExtension(afile).ToLower()
                        If afileExt = ".txt" OrElse afileExt = ".fhead" Then IO.File.Delete(afile)
                    Next

                Else  ' don't delete the settings files, but we still want this program to show in the 'userhasrun' case.
                    ' Removing regions\FirstTime keeps the old settings while still letting the
                    ' program treat this run as one by a returning user.
                    If System.IO.File.Exists(ProgramSettingsFilesDirectory & "regions\FirstTime") Then IO.File.Delete(ProgramSettingsFilesDirectory & "regions\FirstTime")
                End If
                MsgBox("Please press OK, then wait for GeoCLIM to load.")
            End If
            System.IO.File.Delete(ProgramSettingsFilesDirectory & "FirstTimeRunSinceInstalled")
        End If

        ' store the command line args, read from the frmComand window
        CommandArgs = CommandArguments
        ' intialize the keywords for batch processing
        ReDim KEYWORDS(15)

        ' Key names are stored lower case, and their values start empty. ReadBatchAutoSettings
        ' calls Set_Now_KeyWords before parsing the schedule.
        KEYWORDS(1).Key = "geoclimdatadir"
        KEYWORDS(1).Value = "" '  settings files path, path to the program

        ' add keywords for batch programs that refer to the current date
        KEYWORDS(2).Key = "nowdekad"
        KEYWORDS(2).Value = ""
        KEYWORDS(3).Key = "nowdekadminus1"
        KEYWORDS(3).Value = ""
        KEYWORDS(4).Key = "nowdekadminus2"
        KEYWORDS(4).Value = ""
        KEYWORDS(5).Key = "nowdekadminus3"
        KEYWORDS(5).Value = ""

        KEYWORDS(6).Key = "nowday"
        KEYWORDS(6).Value = ""
        KEYWORDS(7).Key = "nowdayminus1"
        KEYWORDS(7).Value = ""
        KEYWORDS(8).Key = "nowdayminus2"
        KEYWORDS(8).Value = ""
        KEYWORDS(9).Key = "nowdayminus3"
        KEYWORDS(9).Value = ""
        KEYWORDS(10).Key = "nowdayminus4"
        KEYWORDS(10).Value = ""
        KEYWORDS(11).Key = "nowdayminus5"
        KEYWORDS(11).Value = ""

        KEYWORDS(12).Key = "nowyear"
        KEYWORDS(12).Value = ""
        KEYWORDS(13).Key = "nowyear4digits"
        KEYWORDS(13).Value = ""
        KEYWORDS(14).Key = "nowyear2digits"
        KEYWORDS(14).Value = ""
        KEYWORDS(15).Key = "nowmonth"
        KEYWORDS(15).Value = ""

        ' Settings4Outputs is read before the size defaults below, which replace zero (unset)
        ' heights and widths with 768 and 1024.
        Settings4Outputs = ReadSaveSettings()
        Dim climateDatasetsInfoFile As String = ProgramApplicationDataDirectory & "climatedatasetdefinitions.txt"
        If Not System.IO.File.Exists(climateDatasetsInfoFile) Then
            ' Missing definition, workspace path and auto-download files are recreated with
            ' defaults here, so later reads of them find a file.
            WriteDefaultClimateDatasetsFile()
        End If

        Dim workspacePathFile As String = ProgramSettingsFilesDirectory & "WorkspacePath.txt"
        If Not System.IO.File.Exists(workspacePathFile) Then
            WriteWorkspacePathFile()
        End If

        readUploadSettings("")

        If Not System.IO.File.Exists(ProgramSettingsFilesDirectory & "autodownload.gbl") Then
            WriteDefaultAutoDownLoadBatchFile("", DataDuration.Dekad, False)
        End If

        If Settings4Outputs.StartUpHeight = 0 Then Settings4Outputs.StartUpHeight = 768

        If Settings4Outputs.StartUpWidth = 0 Then Settings4Outputs.StartUpWidth = 1024
        mainform.Height = Settings4Outputs.StartUpHeight
        mainform.Width = Settings4Outputs.StartUpWidth

        ' The window is then opened as a 620 by 90 strip placed 50 pixels from the left and 10
        ' from the top. Only MaximizeStartUp can enlarge it at startup.
        mainform.Height = 90
        mainform.Width = 620

        mainform.StartPosition = FormStartPosition.Manual
        mainform.Top = 10
        mainform.Left = 50


        'check if we're in an advanced panel(toolbar)
        If Not System.IO.File.Exists(ProgramSettingsFilesDirectory & "ShowAllMenus") Then mainform.MenuItemAdvanced.Visible = False
        Dim photoperiodfile As String = ProgramSettingsFilesDirectory & "ShowPhotoPeriodMenu"

        GeoCLIMDatabase = ProgramSettingsFilesDirectory & "wbpp\GeoCLIM.mdb"

        ' The schedule is read after the keyword table is filled, because ReadBatchAutoSettings
        ' refreshes the date keywords first.
        ReadBatchAutoSettings()

        If Settings4Outputs.MaximizeStartUp Then mainform.WindowState = FormWindowState.Maximized
        mainform.ShowDialog()


    End Sub
    ''' <summary>
    ''' Returns True only when the first line of the ShowPhotoPeriodMenu file equals "true",
    ''' compared case-insensitively. A missing file, an empty file or a line with extra spaces gives
    ''' False.
    ''' </summary>
    Public Function ReadPhotoPeriodFile() As Boolean
        Dim photoperiodfile As String = ProgramSettingsFilesDirectory & "ShowPhotoPeriodMenu"
        Dim value As String

        If Not System.IO.File.Exists(photoperiodfile) Then Return False
        ' The file is opened with shared read access, so another reader can hold it at the same
        ' time.
        Dim astream As New System.IO.FileStream(photoperiodfile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)

        Dim sr As New System.IO.StreamReader(astream)
        value = sr.ReadLine()
        sr.Close()
        If Not (IsNothing(value) OrElse value.ToLower <> "true") Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Opens the file's whole text in a modal editor and returns after the editor closes. A missing
    ''' path only shows a warning.
    ''' </summary>
    Public Sub OpenBatchTextEditorWithFile(ByVal batchcommandsfile As String)
        If System.IO.File.Exists(batchcommandsfile) = False Then
            MsgBox("The file '" & batchcommandsfile & "' does not exist and cannot be opened", MsgBoxStyle.Exclamation, "File not found")
            Exit Sub
        End If
        Dim aTextEditor As New frmTextEditor

        Dim stream As New System.IO.FileStream(batchcommandsfile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Dim commands As String
        Dim sr As New System.IO.StreamReader(stream)
        commands = sr.ReadToEnd
        sr.Close()

        aTextEditor.RichTextBox1.Text = commands
        aTextEditor.currentFile = batchcommandsfile
        ' Marks the freshly loaded text as unchanged, so loading the file does not count as an
        ' unsaved edit.
        aTextEditor.UnsavedChanges = False

        ' The title shows only the file name, not the folder.
        aTextEditor.Text = "GeoCLIM Batch Text Editor - " & System.IO.Path.GetFileName(aTextEditor.currentFile)

        aTextEditor.ShowDialog()
    End Sub
    ''' <summary>
    ''' Runs a batch commands file in a modal ConsoleWindow that closes itself when the run ends.
    ''' The return type is left undeclared and no value is assigned, so callers get Nothing.
    ''' </summary>
    Public Function RunBatchFile(ByVal abatchfile As String)


        Dim contextwin As New ConsoleWindow
        With contextwin

            .processfunction = "WRSIbatch"
            .wrapper.theProcess = "WRSIbatch"
            .wrapper.batchcommandsfile = abatchfile
            ' FromForm is set on the ConsoleWindow type rather than on this instance, so it
            ' applies to every console window.
            ConsoleWindow.FromForm = mainform
            .CloseWhenDone = True
            .ShowDialog()
        End With
    End Function


    ''' <summary>
    ''' FileMode.Create overwrites any existing schedule with two default jobs: a data download at
    ''' 07:00 and a batch run at 07:30, both with dekad frequency and offsets 0 and 3. The
    ''' upper-case key words are the ones ReadBatchAutoSettings matches after lowering.
    ''' </summary>
    Public Function WriteDefaultBatchAutoSettings()

        Dim writeUpldFile As String = ProgramSettingsFilesDirectory & "GeoCLIM_AutoBatchSettings.txt"

        Dim stream As New IO.FileStream(writeUpldFile, IO.FileMode.Create)
        Dim sw As New IO.StreamWriter(stream)
        sw.WriteLine("BEGIN AUTOBATCH")
        sw.WriteLine("    PROCESSTITLE Download_Data")
        sw.WriteLine("    BATCHFILE " & Chr(34) & ProgramSettingsFilesDirectory & "autodownload.gbl" & Chr(34))
        sw.WriteLine("    RUNTIME 07:00")
        sw.WriteLine("    FREQUENCY DEKAD")
        sw.WriteLine("    FREQUENCYOFFSET 0")
        sw.WriteLine("END AUTOBATCH")
        sw.WriteLine()
        sw.WriteLine("BEGIN AUTOBATCH")
        sw.WriteLine("    PROCESSTITLE Run_WRSI")
        sw.WriteLine("    BATCHFILE " & Chr(34) & ProgramSettingsFilesDirectory & "autorunwrsi.gbl" & Chr(34))
        sw.WriteLine("    RUNTIME 07:30")
        sw.WriteLine("    FREQUENCY DEKAD")
        sw.WriteLine("    FREQUENCYOFFSET 3")
        sw.WriteLine("END AUTOBATCH")
        sw.Close()


    End Function

    ''' <summary>
    ''' BatchAutoSettings is read afresh from the schedule file on each call. Slot 0 is never
    ''' filled.
    ''' </summary>
    Public Function ReadBatchAutoSettings()
        ' A missing schedule file is first written with the defaults, so the open below always has
        ' a file to read.
        Dim readAutoSettingsfile As String = ProgramSettingsFilesDirectory & "GeoCLIM_AutoBatchSettings.txt"
        If Not System.IO.File.Exists(ProgramSettingsFilesDirectory & "GeoCLIM_AutoBatchSettings.txt") Then WriteDefaultBatchAutoSettings()

        Dim stream As New IO.FileStream(readAutoSettingsfile, IO.FileMode.Open)
        Dim sr As New IO.StreamReader(stream)
        Try

        Dim inputline As String
        Dim lineargs() As String
        Dim inputarray() As String
        Dim groupcount As Integer

        ErrorMessage = ""

        ' Refreshes the date-based keywords before any schedule entry is parsed.
        Set_Now_KeyWords()

        BatchAutoSettings = Nothing
        inputline = ""

        groupcount = 0
        Dim AttibuteName As String
        Dim IsEnd As Boolean
        Dim splitArray() As Char
        Do While Not sr.EndOfStream

            inputline = sr.ReadLine
            ' Each line is split into arguments. A lowered copy is used for matching key words,
            ' while values are taken from the original split so their case is kept.
            lineargs = FixLineArguments(inputline, True)
            inputarray = GetLoweredInputArray(lineargs)

            ' Outside a block, only lines starting "begin autobatch" do anything. All other lines
            ' are skipped.
            Select Case inputarray(0)
                Case "begin"
                    IsEnd = False
                    If inputarray(1) = "autobatch" Then
                        Dim indexBatchAutoSettings As Integer
                        ' The first block goes to index 1, and each later block goes one past the
                        ' current upper bound. For example, a third block lands at index 3.
                        If IsNothing(BatchAutoSettings) Then
                            indexBatchAutoSettings = 1
                        Else
                            indexBatchAutoSettings = BatchAutoSettings.GetUpperBound(0) + 1
                        End If
                        ReDim Preserve BatchAutoSettings(indexBatchAutoSettings)
                        IsEnd = False

                        Do Until IsEnd

                            ' Inside a block, lines are read through GetSplitInputArray instead of
                            ' the outer loop. This inner loop consumes the block up to its END
                            ' line.
                            lineargs = GetSplitInputArray(sr)
                            inputarray = GetLoweredInputArray(lineargs)
                            AttibuteName = inputarray(0)
                            ' Attribute names are compared lower case. Unrecognized attributes are
                            ' ignored, and fields not given keep their default values.
                            Select Case AttibuteName
                                Case "end"
                                    If inputarray(1) = "autobatch" Then IsEnd = True

                                Case "title", "processtitle"

                                    BatchAutoSettings(indexBatchAutoSettings).Title = lineargs(1)
                                Case "batchfile"
                                    BatchAutoSettings(indexBatchAutoSettings).BatchFile = lineargs(1)

                                ' RUNTIME is split on colons. "07:30" sets Hour 7 and Minute 30,
                                ' "7" sets only the hour, and a third part sets seconds. A
                                ' non-numeric part makes the conversion throw, and the Finally
                                ' block still closes the reader.
                                Case "runtime"
                                    splitArray = {":"c}
                                    Dim runTimeArray() As String = lineargs(1).Split(splitArray)

                                    BatchAutoSettings(indexBatchAutoSettings).RunTime.Hour = CInt(runTimeArray(0))
                                    If runTimeArray.GetUpperBound(0) > 0 Then
                                        BatchAutoSettings(indexBatchAutoSettings).RunTime.Minute = CInt(runTimeArray(1))
                                    End If
                                    If runTimeArray.GetUpperBound(0) > 1 Then
                                        BatchAutoSettings(indexBatchAutoSettings).RunTime.Second = CDbl(runTimeArray(2))
                                    End If
                                Case "frequency"
                                    BatchAutoSettings(indexBatchAutoSettings).Frequency = GetDataDurationFromString(lineargs(1))
                                Case "frequencyoffset"
                                    BatchAutoSettings(indexBatchAutoSettings).FrequencyOffset = CInt(lineargs(1))
                            End Select

                            ' A file that ends inside a block without END AUTOBATCH stops the
                            ' inner loop. The block keeps whatever fields were read.
                            If sr.EndOfStream = True Then IsEnd = True
                        Loop

                    End If
            End Select

        Loop

        Finally
            sr.Close()
        End Try

    End Function

    ''' <summary>
    ''' Builds a single-band BIL header with Intel ("I") byte order. The upper-left corner comes
    ''' from minLon and maxLat, rounded to five decimals, and the row and column counts come from
    ''' the region's bounds and pixel sizes.
    ''' </summary>
    Public Function GetHeaderFromRegionSet(ByVal aRegionSet As RegionSet) As gisfunctions.gisTypes.BilHeader
        GetHeaderFromRegionSet.ulxmap = Math.Round(aRegionSet.minLon, 5)
        GetHeaderFromRegionSet.ulymap = Math.Round(aRegionSet.maxLat, 5)
        GetHeaderFromRegionSet.xdim = aRegionSet.PixelLon
        GetHeaderFromRegionSet.ydim = aRegionSet.PixelLat
        GetHeaderFromRegionSet.ncols = CalcNumCols(aRegionSet.maxLon, aRegionSet.minLon, aRegionSet.PixelLon)
        GetHeaderFromRegionSet.nrows = CalcNumRows(aRegionSet.maxLat, aRegionSet.minLat, aRegionSet.PixelLat)
        GetHeaderFromRegionSet.byteorder = "I"
        GetHeaderFromRegionSet.layout = "bil"
        GetHeaderFromRegionSet.nbands = 1
    End Function
    ''' <summary>
    ''' The column count includes both edge pixels: 1 + span / pixel size. For example, 20 to 25
    ''' degrees at 0.1 gives 51. Values with a fractional part of exactly .5 are always rounded up,
    ''' instead of the round-half-to-even of CType. So 2.5 becomes 3 rather than 2, while other
    ''' values round to the nearest whole number.
    ''' </summary>
    Public Function CalcNumCols(ByVal maxlongitude As Double, ByVal minlongitude As Double, ByVal pixellongitude As Double) As Integer
        Dim preciseVal As Double
        preciseVal = 1.0 + (maxlongitude - minlongitude) / pixellongitude
        If Math.Ceiling(preciseVal) - preciseVal = 0.5 Then
            CalcNumCols = CType(Math.Floor(preciseVal) + 1, Integer)
        Else
            CalcNumCols = CType(preciseVal, Integer)
        End If
    End Function
    ''' <summary>
    ''' Same inclusive count and half-up rounding as CalcNumCols, applied to latitude. For example,
    ''' 0 to 10 degrees at 0.5 gives 21 rows.
    ''' </summary>
    Public Function CalcNumRows(ByVal maxlatitude As Double, ByVal minlatitude As Double, ByVal pixellatitude As Double) As Integer
        Dim preciseVal As Double
        preciseVal = 1.0 + (maxlatitude - minlatitude) / pixellatitude
        If Math.Ceiling(preciseVal) - preciseVal = 0.5 Then
            CalcNumRows = CType(Math.Floor(preciseVal) + 1, Integer)
        Else
            CalcNumRows = CType(preciseVal, Integer)
        End If

    End Function
    ''' <summary>
    ''' Prefills every date selector in the dialog with the dekad before today's, then shows it
    ''' modally. It returns the form's DatesDataString when the user presses OK, and Nothing
    ''' otherwise.
    ''' </summary>
    Public Function ShowRainfallLatestFilesDialog(ByRef frmrainfalllatest As frmViewBasicRainfallSummaries, ByVal titletext As String, ByVal formtext As String) As String
        Dim shownDekad As DekDate
        Dim currentdateaDate As ADate
        Dim Yrfrom As Integer
        Dim currentdatejd As Integer
        Yrfrom = System.DateTime.Today.Year
        ' Year lists run from the current year down through the 115 years before it, giving 116
        ' entries newest first.
        For i As Integer = 0 To 115
            frmrainfalllatest.cmbYearTo.Items.Add(CStr(Yrfrom - i))
            frmrainfalllatest.cmbYearFrom.Items.Add(CStr(Yrfrom - i))
            frmrainfalllatest.cmbYearSeasonStarts.Items.Add(CStr(Yrfrom - i))
        Next

        currentdateaDate.Day = System.DateTime.Today.Day
        currentdateaDate.Month = System.DateTime.Today.Month
        currentdateaDate.Year = System.DateTime.Today.Year
        currentdatejd = DMY2JulianDate(currentdateaDate)
        ' Today is turned into a Julian day, then into a dekad of the year (leap years taken into
        ' account), then into a year, month and dekad.
        shownDekad = EK2YMK(Jdaytodekad(currentdatejd, IsLeapYear(currentdateaDate.Year)), currentdateaDate.Year)
        'calculate the previous dekad
        shownDekad = SubtractDekads(shownDekad, 1)
        frmrainfalllatest.cmbDekadTo.SelectedItem = CStr(shownDekad.Dekad)
        ' Months are passed as two-digit text. The selection only matches a combo entry whose text
        ' is the same.
        frmrainfalllatest.cmbMonthTo.SelectedItem = justify2digitstr(shownDekad.Month)
        frmrainfalllatest.cmbYearTo.SelectedItem = CStr(shownDekad.Year)
        frmrainfalllatest.cmbDekadFrom.SelectedItem = CStr(shownDekad.Dekad)
        frmrainfalllatest.cmbMonthFrom.SelectedItem = justify2digitstr(shownDekad.Month)
        frmrainfalllatest.cmbYearFrom.SelectedItem = CStr(shownDekad.Year)
        frmrainfalllatest.cmbDekadSeasonStarts.SelectedItem = CStr(shownDekad.Dekad)
        frmrainfalllatest.cmbMonthSeasonStarts.SelectedItem = justify2digitstr(shownDekad.Month)
        frmrainfalllatest.cmbYearSeasonStarts.SelectedItem = CStr(shownDekad.Year)
        frmrainfalllatest.txtNumDekads.Text = CStr(0)


        frmrainfalllatest.Text = formtext
        frmrainfalllatest.lblTitle.Text = titletext
        frmrainfalllatest.StartPosition = FormStartPosition.CenterParent

        Dim daresult As System.Windows.Forms.DialogResult
        daresult = frmrainfalllatest.ShowDialog()

        If daresult = Windows.Forms.DialogResult.OK Then
            Return frmrainfalllatest.DatesDataString

        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Takes the same prefix of the map settings text as main does, everything before the first
    ''' "data", and stores it in programstr. The text must contain "data" for Substring to succeed.
    ''' </summary>
    Public Sub ProgramPathstr()
        Dim fullmapsetting As String
        Using astreamreader As New System.IO.StreamReader(ProgramSettingsFilesDirectory & "geoclim_mapsettings.txt")
            fullmapsetting = astreamreader.ReadToEnd()
        End Using
        Dim pathend As Integer = fullmapsetting.IndexOf("data")
        programstr = fullmapsetting.Substring(0, pathend)
    End Sub
    ''' <summary>
    ''' Loads all dataset definitions and picks, for each of the five climate data types, the entry
    ''' flagged IsDefault.
    ''' </summary>
    Public Sub ReadClimateDatasetSettingsFromFile()
        ClimateParamDatasetOptions = ReadClimateDatasetOptionsFile()
        If IsNothing(ClimateParamDatasetOptions) Then Exit Sub 'no definitions file, or no dataset in it
        ' Scanning starts at index 1, so index 0 is never chosen. If several entries of one type
        ' are flagged default, the last one wins. Entries of any other data type are ignored.
        For i = 1 To ClimateParamDatasetOptions.GetUpperBound(0)
            If ClimateParamDatasetOptions(i).IsDefault Then
                Select Case ClimateParamDatasetOptions(i).DataType
                    Case ClimateDataType.PPT : PPTdataset = ClimateParamDatasetOptions(i)
                    Case ClimateDataType.PET : PETdataset = ClimateParamDatasetOptions(i)
                    Case ClimateDataType.TAV : TAVdataset = ClimateParamDatasetOptions(i)
                    Case ClimateDataType.TMN : TMNdataset = ClimateParamDatasetOptions(i)
                    Case ClimateDataType.TMX : TMXdataset = ClimateParamDatasetOptions(i)
                End Select
            End If
        Next
    End Sub
End Module
