' Computes an SOS grid for one year and region on a dekadal or pentadal step, and loads the static
' grids (mask, LGP, WHC, ClimSOS) that such a run needs. Each SOS routine empties a WaterBalance
' scratch folder under WRSITempDir and sets the shared UserSetting.TimeInterval. It then
' initializes a WaterBalanceGridDataSet from the region, fills it with precipitation and PET
' cubes, reads the static grids, and hands the set to CalcSOS or CalcSOS_Pentad. The resulting
' sos_grid is returned and can also be written as a BIL file. The readers take the region from
' awbset.aRegionSet, so every caller here runs InitializeWBset before them. Each file reader picks
' a file, falls back to the region default when the first region test fails, gives up when the
' second test fails, and clips and resamples the file onto the region header.
Imports System.Data
Imports System.IO
Imports GeoCLIMv1.DateFunctions
Imports System.Data.OleDb
Imports System.Math

Imports gisfc = gisfunctions.gisTypes
Imports GeoCLIMv1.DateFunctions.RainySeasonTypes

Partial Module WRSI


    '10/22/2012. Change so that it supports pentadal time scale WRSI
    Public Function CalculateSOSForGivenYearToModify_old(ByVal aYear As Integer, _
                                                         ByVal aUserSetting As UserSetting, _
                                                         Optional ByVal aRegionName As String = "", _
                                                         Optional ByVal OutFileName As String = "", _
                                                         Optional ByVal aTimeInterval As TimeInterval = TimeInterval.Dekad) As Byte()


        'This module is just developed to calculate SOS for a given date only.
        'I'll try to see to it that it doesn't consume too much time so that it can be called from SPI or analog date calculation.

        Dim awbset As WaterBalanceGridDataSet

        ' CalculateSOSForGivenYearToModify_old reads its cubes with explicit prefix, date-token
        ' and extension strings. The scratch path is WRSITempDir plus WaterBalance\, and a
        ' backslash is added only when missing, so a temp dir given as X or as X\ both yield
        ' X\WaterBalance\.
        Dim waterBalanceDir As String = WRSITempDir
        If Not waterBalanceDir.EndsWith("\") Then waterBalanceDir += "\"
        waterBalanceDir += "WaterBalance" & "\"
        ' An empty region name falls back to the region stored in aUserSetting; a non-empty name
        ' is used as given.
        If aRegionName = "" Then aRegionName = aUserSetting.UserRegionSet.RegionName
        If Not Directory.Exists(WRSITempDir) Then Directory.CreateDirectory(WRSITempDir)
        ' Both folders must exist before Directory.GetFiles below, which throws on a missing path.
        If Not Directory.Exists(waterBalanceDir) Then Directory.CreateDirectory(waterBalanceDir) 'added jan 30, 2012

        'Clean the existing directory
        Dim existingFiles() As String = Directory.GetFiles(waterBalanceDir)
        ' Deletes every file directly inside WaterBalance (subfolders are left alone), so the run
        ' starts with an empty scratch folder; a locked file makes File.Delete throw and ends the
        ' call.
        If Not IsNothing(existingFiles) AndAlso existingFiles.Length <> 0 Then
            For M As Integer = 0 To existingFiles.GetUpperBound(0)
                File.Delete(existingFiles(M))
            Next M
        End If

        'Set the time interval to be used throughout
        UserSetting.TimeInterval = aTimeInterval

        'Time interval for estimating how much water is 'transpired'
        'The next will be used only for E3 model, and has no effect on the other models.
        Dim transpiredWaterInterval As Double = 90
        ' The region header in ahead is needed only at the end, when the SOS grid is written to
        ' OutFileName.
        Dim aRegionSet As RegionSet = ReadARegion(aRegionName)
        Dim ahead As gisfc.BilHeader = GetHeaderFromRegionSet(aRegionSet)
        Dim IsPevsFound As Boolean = False, PptisFound As Boolean = False


        ' Only Dekad and Pentad are handled; for any other interval neither branch runs and the
        ' function returns Nothing, the default of an unassigned Byte() result.
        If aTimeInterval = TimeInterval.Dekad Then
            ' Each branch sets exactly one of the two run flags to True, so awbset never carries
            ' both layouts at once.
            awbset.IsDekadalRun = True
            awbset.IsPentadalRun = False

            Dim DekadsInSeason1 As Integer = 60 'In one year (Including the rainy season start's prior 6 dekads) what is the maximum possible number of total dekads to be encountered?

            Dim numDekads As Integer
            ' The span runs from initialDekad to finalDekad plus 18, wrapping over the 36 dekads
            ' of a year: initial 30 and final 6 give 6+36-30+18 = 30, while initial 10 and final
            ' 25 give 25-10+18 = 33.
            If aRegionSet.finalDekad < aRegionSet.initialDekad Then
                numDekads = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
            Else
                numDekads = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
            End If
            Dim LastDateOfRain As DekDate
            Dim FirstDateOfRain As DekDate
            Dim InitializeDate As DekDate
            InitializeDate = EK2YMK(aRegionSet.initialDekad, aYear)
            ' The window opens six dekads before the region's initial dekad and closes numDekads
            ' later; with initial dekad 30 and final 6, it opens at dekad 24 and closes 30 dekads
            ' on, past the year's 36th dekad.
            FirstDateOfRain = SubtractDekads(InitializeDate, 6)
            LastDateOfRain = AddDekads(FirstDateOfRain, numDekads)

            PublicMessage += "Initializing Water Balance Set for season starting " & aYear & vbCrLf
            ' InitializeWBset has to run before any reader, because the readers below take the
            ' region and its names from awbset.aRegionSet.
            InitializeWBset(awbset, aRegionSet) 'initialize


            PublicMessage += "Reading Precipitation Data for season starting " & aYear & vbCrLf

            ' This reader receives the strings ppt, YYYYEK and .bil directly, where
            ' CalculateSOSForGivenYearToModify passes a PPTdataset instead; -9999 and the three
            ' flags are passed unchanged.
            PptisFound = ReadPPT_cube_old(aYear, awbset, False, True, False, -9999, "", "ppt", "YYYYEK", ".bil") 'Read precipitation
            ' Missing rainfall only warns, with a message box and a PublicMessage line; the
            ' routine still goes on to read PET and static grids and to run CalcSOS.
            If Not PptisFound Then
                MsgBox("The required data for this WRSI run was not found. " & _
                        "Please load the required data and try again, or choose a different date.", _
                        MsgBoxStyle.Exclamation, "Rainfall Data not Found")
                PublicMessage += "The required data for this WRSI run was not found. " & _
                        "Please load the required data and try again, or choose a different date." & vbCrLf
            End If

            PublicMessage += "Reading Evapotranspiration Data for season starting " & aYear & vbCrLf

            PptisFound = ReadPET_cube_old(aYear, awbset, False, True, False, -9999, "", "pet", "YYYYEK", ".bil")

            PublicMessage += "Reading Static Datasets: "

            PublicMessage += "Mask, "
            ' Every static reader is called with silently set to True, so a failure produces no
            ' message box here; each Boolean result is kept in its own local.
            Dim IsMaskFound As Boolean = ReadMask(True, awbset, aUserSetting, True, "", "")

            PublicMessage += "LGP, "
            Dim IsLGPFound As Boolean = ReadLGP(True, aUserSetting, awbset, "")

            PublicMessage += "WHC, "
            Dim IsWHCFound As Boolean = ReadWHC(True, aUserSetting, awbset, "")

            PublicMessage += "ClimSOS" & vbCrLf
            ' The ClimSOS file name comes from the region set stored inside awbset, which is
            ' another reason InitializeWBset must come first.
            Dim ClimSosFound As Boolean = ReadClimSOS(True, awbset, awbset.aRegionSet.sosClimName, "")

            PublicMessage += "Reading or Calculating SOS. Please wait." & vbCrLf
            ' CalcSOS runs only after all inputs above have been requested, and it leaves its
            ' output in awbset.sos_grid.
            CalcSOS(aYear, awbset, False, "", "")

            ' Writing is optional. An empty OutFileName skips it; otherwise the grid is saved as
            ' BIL using the region header, and SaveDescriptionWaterBalance is called for the same
            ' file name.
            If OutFileName <> "" Then
                gisfunctions.MapIO.writeArrayToBilFile(OutFileName, awbset.sos_grid, ahead)
                SaveDescriptionWaterBalance(OutFileName, True)
            End If
            ' The return value is the array held in awbset.sos_grid itself, since assigning an
            ' array copies only the reference.
            CalculateSOSForGivenYearToModify_old = awbset.sos_grid


        ElseIf aTimeInterval = TimeInterval.Pentad Then
            awbset.IsDekadalRun = False
            awbset.IsPentadalRun = True

            ' The pentad branch still measures its window in dekads, using the same 18-dekad
            ' extension and 36-dekad wrap, and converts each date afterwards.
            Dim pentadsInSeason1 As Integer = 160 'In one year (Including the rainy season start's prior 6 dekads) what is the maximum possible number of total pentads to be encountered?

            Dim numDekads As Integer
            If aRegionSet.finalDekad < aRegionSet.initialDekad Then
                numDekads = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
            Else
                numDekads = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
            End If
            Dim LastDateOfRainD As DekDate
            Dim FirstDateOfRainD As DekDate
            Dim InitializeDateD As DekDate
            ' For initial dekad 30 and final dekad 6, the start, the opening six dekads earlier
            ' and the close 30 dekads later all come out exactly as in the dekadal branch.
            InitializeDateD = EK2YMK(aRegionSet.initialDekad, aYear)
            FirstDateOfRainD = SubtractDekads(InitializeDateD, 6)
            LastDateOfRainD = AddDekads(FirstDateOfRainD, numDekads)

            Dim LastDateOfRain As PentadDate
            Dim FirstDateOfRain As PentadDate
            Dim InitializeDate As PentadDate
            ' Dekad2Pentad converts each of the three dekad dates, so the pentad window has the
            ' same bounds as the dekad window.
            InitializeDate = Dekad2Pentad(InitializeDateD)
            FirstDateOfRain = Dekad2Pentad(FirstDateOfRainD)
            LastDateOfRain = Dekad2Pentad(LastDateOfRainD)

            PublicMessage += "Initializing Water Balance Set for season starting " & aYear & vbCrLf
            InitializeWBset(awbset, aRegionSet) 'initialize

            PublicMessage += "Reading Precipitation Data for season starting " & aYear & vbCrLf
            ' The pentadal reader uses the YYYYPT token where the dekadal branch uses YYYYEK; the
            ' other arguments match the dekadal call.
            PptisFound = ReadPPT_pentadCube_old(aYear, awbset, False, True, False, -9999, "", "ppt", "YYYYPT", ".bil") 'Read pentadal precipitation
            ' As in the dekadal branch, a missing rainfall cube warns without stopping the run.
            If Not PptisFound Then
                MsgBox("The required data for this WRSI run was not found. " & _
                        "Please load the required data and try again, or choose a different date.", _
                        MsgBoxStyle.Exclamation, "Rainfall Data not Found")
                PublicMessage += "The required data for this WRSI run was not found. " & _
                        "Please load the required data and try again, or choose a different date." & vbCrLf
            End If

            PublicMessage += "Reading Evapotranspiration Data for season starting " & aYear & vbCrLf

            PptisFound = ReadPET_PentadCube_old(aYear, awbset, False, True, False, -9999, "", "pet", "YYYYPT", ".bil")

            PublicMessage += "Reading Static Datasets: "

            PublicMessage += "Mask, "
            Dim IsMaskFound As Boolean = ReadMask(True, awbset, aUserSetting, True, "", "")

            PublicMessage += "LGP, "
            Dim IsLGPFound As Boolean = ReadLGP(True, aUserSetting, awbset, "")

            PublicMessage += "WHC, "
            Dim IsWHCFound As Boolean = ReadWHC(True, aUserSetting, awbset, "")

            PublicMessage += "ClimSOS" & vbCrLf
            Dim ClimSosFound As Boolean = ReadClimSOS(True, awbset, awbset.aRegionSet.sosClimName, "")

            PublicMessage += "Reading or Calculating SOS. Please wait." & vbCrLf
            ' CalcSOS_Pentad replaces CalcSOS here, and the static reads before it are the same as
            ' in the dekadal branch.
            CalcSOS_Pentad(aYear, awbset, False, "", "")

            If OutFileName <> "" Then
                gisfunctions.MapIO.writeArrayToBilFile(OutFileName, awbset.sos_grid, ahead)
                SaveDescriptionWaterBalance(OutFileName, True)
            End If
            ' The pentadal result is returned and optionally written in the same way as the
            ' dekadal one.
            CalculateSOSForGivenYearToModify_old = awbset.sos_grid
        Else

        End If
    End Function

    ''' <summary>
    ''' Follows the same steps as CalculateSOSForGivenYearToModify_old, but reads the climate cubes
    ''' through PPTdataset and PETdataset and passes useUserDefinedData on to those readers.
    ''' </summary>
    Public Function CalculateSOSForGivenYearToModify(ByVal aYear As Integer, _
                                                     ByVal aUserSetting As UserSetting, _
                                                     Optional ByVal aRegionName As String = "", _
                                                     Optional ByVal OutFileName As String = "", _
                                                     Optional ByVal aTimeInterval As TimeInterval = TimeInterval.Dekad, _
                                                     Optional ByVal useUserDefinedData As Boolean = False) As Byte()


        'This module is just developed to calculate SOS for a given date only.
        'I'll try to see to it that it doesn't consume too much time so that it can be called from SPI or analog date calculation.

        Dim awbset As WaterBalanceGridDataSet

        ' Builds and prepares the WaterBalance scratch path exactly as the routine above does,
        ' with the backslash added only when absent.
        Dim waterBalanceDir As String = WRSITempDir
        If Not waterBalanceDir.EndsWith("\") Then waterBalanceDir += "\"
        waterBalanceDir += "WaterBalance" & "\"
        If aRegionName = "" Then aRegionName = aUserSetting.UserRegionSet.RegionName
        If Not Directory.Exists(WRSITempDir) Then Directory.CreateDirectory(WRSITempDir)
        If Not Directory.Exists(waterBalanceDir) Then Directory.CreateDirectory(waterBalanceDir) 'added jan 30, 2012

        'Clean the existing directory
        Dim existingFiles() As String = Directory.GetFiles(waterBalanceDir)
        ' Any file left from a previous run in the scratch folder is removed before reading
        ' begins.
        If Not IsNothing(existingFiles) AndAlso existingFiles.Length <> 0 Then
            For M As Integer = 0 To existingFiles.GetUpperBound(0)
                File.Delete(existingFiles(M))
            Next M
        End If

        'Set the time interval to be used throughout
        UserSetting.TimeInterval = aTimeInterval

        'Time interval for estimating how much water is 'transpired'
        'The next will be used only for E3 model, and has no effect on the other models.
        Dim transpiredWaterInterval As Double = 90
        ' The region is loaded by name after the fallback to aUserSetting, and its header is kept
        ' for the optional BIL output.
        Dim aRegionSet As RegionSet = ReadARegion(aRegionName)
        Dim ahead As gisfc.BilHeader = GetHeaderFromRegionSet(aRegionSet)
        Dim IsPevsFound As Boolean = False, PptisFound As Boolean = False


        ' An interval other than Dekad or Pentad skips both branches, so the caller receives
        ' Nothing.
        If aTimeInterval = TimeInterval.Dekad Then
            awbset.IsDekadalRun = True
            awbset.IsPentadalRun = False

            Dim DekadsInSeason1 As Integer = 60 'In one year (Including the rainy season start's prior 6 dekads) what is the maximum possible number of total dekads to be encountered?

            Dim numDekads As Integer
            ' The same wrap rule applies: for initial dekad 34 and final dekad 2, numDekads =
            ' 2+36-34+18 = 22.
            If aRegionSet.finalDekad < aRegionSet.initialDekad Then
                numDekads = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
            Else
                numDekads = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
            End If
            Dim LastDateOfRain As DekDate
            Dim FirstDateOfRain As DekDate
            Dim InitializeDate As DekDate
            InitializeDate = EK2YMK(aRegionSet.initialDekad, aYear)
            FirstDateOfRain = SubtractDekads(InitializeDate, 6)
            LastDateOfRain = AddDekads(FirstDateOfRain, numDekads)

            PublicMessage += "Initializing Water Balance Set for season starting " & aYear & vbCrLf
            InitializeWBset(awbset, aRegionSet) 'initialize


            PublicMessage += "Reading Precipitation Data for season starting " & aYear & vbCrLf

            ' PPTdataset and useUserDefinedData go straight to the reader; this is the only place
            ' this routine's precipitation source differs from the routine above.
            PptisFound = ReadPPT_cube(aYear, awbset, PPTdataset, False, True, False, -9999, useUserDefinedData) 'Read precipitation
            ' A False result warns through a message box and PublicMessage, then the run
            ' continues.
            If Not PptisFound Then
                MsgBox("The required data for this WRSI run was not found. " & _
                        "Please load the required data and try again, or choose a different date.", _
                        MsgBoxStyle.Exclamation, "Rainfall Data not Found")
                PublicMessage += "The required data for this WRSI run was not found. " & _
                        "Please load the required data and try again, or choose a different date." & vbCrLf
            End If

            PublicMessage += "Reading Evapotranspiration Data for season starting " & aYear & vbCrLf

            ' PET is read with the same layout as precipitation, using PETdataset as its source.
            PptisFound = ReadPET_cube(aYear, awbset, PETdataset, False, True, False, -9999, useUserDefinedData)

            PublicMessage += "Reading Static Datasets: "

            PublicMessage += "Mask, "
            ' Static grids are read silently, and their results are not checked before CalcSOS
            ' runs.
            Dim IsMaskFound As Boolean = ReadMask(True, awbset, aUserSetting, True, "", "")

            PublicMessage += "LGP, "
            Dim IsLGPFound As Boolean = ReadLGP(True, aUserSetting, awbset, "")

            PublicMessage += "WHC, "
            Dim IsWHCFound As Boolean = ReadWHC(True, aUserSetting, awbset, "")

            PublicMessage += "ClimSOS" & vbCrLf
            Dim ClimSosFound As Boolean = ReadClimSOS(True, awbset, awbset.aRegionSet.sosClimName, "")

            PublicMessage += "Reading or Calculating SOS. Please wait." & vbCrLf
            ' CalcSOS fills awbset.sos_grid, the value this function returns.
            CalcSOS(aYear, awbset, False, "", "")

            ' An empty OutFileName means the grid is only returned, not written to disk.
            If OutFileName <> "" Then
                gisfunctions.MapIO.writeArrayToBilFile(OutFileName, awbset.sos_grid, ahead)
                SaveDescriptionWaterBalance(OutFileName, True)
            End If
            CalculateSOSForGivenYearToModify = awbset.sos_grid


        ElseIf aTimeInterval = TimeInterval.Pentad Then
            awbset.IsDekadalRun = False
            awbset.IsPentadalRun = True

            Dim pentadsInSeason1 As Integer = 160 'In one year (Including the rainy season start's prior 6 dekads) what is the maximum possible number of total pentads to be encountered?

            Dim numDekads As Integer
            ' The pentad run still derives its span in dekads before converting the dates.
            If aRegionSet.finalDekad < aRegionSet.initialDekad Then
                numDekads = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
            Else
                numDekads = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
            End If
            Dim LastDateOfRainD As DekDate
            Dim FirstDateOfRainD As DekDate
            Dim InitializeDateD As DekDate
            InitializeDateD = EK2YMK(aRegionSet.initialDekad, aYear)
            FirstDateOfRainD = SubtractDekads(InitializeDateD, 6)
            LastDateOfRainD = AddDekads(FirstDateOfRainD, numDekads)

            Dim LastDateOfRain As PentadDate
            Dim FirstDateOfRain As PentadDate
            Dim InitializeDate As PentadDate
            ' Converting after the dekad arithmetic keeps the pentad bounds aligned with the dekad
            ' ones.
            InitializeDate = Dekad2Pentad(InitializeDateD)
            FirstDateOfRain = Dekad2Pentad(FirstDateOfRainD)
            LastDateOfRain = Dekad2Pentad(LastDateOfRainD)

            PublicMessage += "Initializing Water Balance Set for season starting " & aYear & vbCrLf
            InitializeWBset(awbset, aRegionSet) 'initialize

            PublicMessage += "Reading Precipitation Data for season starting " & aYear & vbCrLf
            ' The pentadal precipitation reader takes the same dataset and flag arguments as the
            ' dekadal one.
            PptisFound = ReadPPT_pentadCube(aYear, awbset, PPTdataset, False, True, False, -9999, useUserDefinedData) 'Read pentadal precipitation
            If Not PptisFound Then
                MsgBox("The required data for this WRSI run was not found. " & _
                        "Please load the required data and try again, or choose a different date.", _
                        MsgBoxStyle.Exclamation, "Rainfall Data not Found")
                PublicMessage += "The required data for this WRSI run was not found. " & _
                        "Please load the required data and try again, or choose a different date." & vbCrLf
            End If

            PublicMessage += "Reading Evapotranspiration Data for season starting " & aYear & vbCrLf

            ' The PET cube for pentads is read from PETdataset with useUserDefinedData passed
            ' through.
            PptisFound = ReadPET_PentadCube(aYear, awbset, PETdataset, False, True, False, -9999, useUserDefinedData)

            PublicMessage += "Reading Static Datasets: "

            PublicMessage += "Mask, "
            Dim IsMaskFound As Boolean = ReadMask(True, awbset, aUserSetting, True, "", "")

            PublicMessage += "LGP, "
            Dim IsLGPFound As Boolean = ReadLGP(True, aUserSetting, awbset, "")

            PublicMessage += "WHC, "
            Dim IsWHCFound As Boolean = ReadWHC(True, aUserSetting, awbset, "")

            PublicMessage += "ClimSOS" & vbCrLf
            Dim ClimSosFound As Boolean = ReadClimSOS(True, awbset, awbset.aRegionSet.sosClimName, "")

            PublicMessage += "Reading or Calculating SOS. Please wait." & vbCrLf
            ' CalcSOS_Pentad produces the grid that is returned below.
            CalcSOS_Pentad(aYear, awbset, False, "", "")

            If OutFileName <> "" Then
                gisfunctions.MapIO.writeArrayToBilFile(OutFileName, awbset.sos_grid, ahead)
                SaveDescriptionWaterBalance(OutFileName, True)
            End If
            ' As in the dekadal branch, the caller receives the array in awbset.sos_grid itself.
            CalculateSOSForGivenYearToModify = awbset.sos_grid
        Else

        End If
    End Function

    ''' <summary>
    ''' Prepares a caller-owned awbset for a dekadal run and loads only the static grids: it clears
    ''' no files, reads no climate cubes and makes no CalcSOS call. Because awbset is ByRef, every
    ''' grid read here stays in the caller's set.
    ''' </summary>
    Public Function InitializeAndReadStaticGridsToWBset(ByRef awbset As WaterBalanceGridDataSet, _
                                     ByVal aUserSettings As UserSetting, _
                                     Optional ByVal aRegionName As String = "")

        Dim waterBalanceDir As String = WRSITempDir
        If Not waterBalanceDir.EndsWith("\") Then waterBalanceDir += "\"
        waterBalanceDir += "WaterBalance" & "\"
        ' An empty region name falls back to the one stored in aUserSettings.
        If aRegionName = "" Then aRegionName = aUserSettings.UserRegionSet.RegionName
        If Not Directory.Exists(WRSITempDir) Then Directory.CreateDirectory(WRSITempDir)
        If Not Directory.Exists(waterBalanceDir) Then Directory.CreateDirectory(waterBalanceDir) 'added jan 30, 2012

        ' Forces the dekadal setting both on the shared UserSetting.TimeInterval and on awbset,
        ' overriding any pentad setting left by an earlier call.
        UserSetting.TimeInterval = TimeInterval.Dekad
        awbset.IsDekadalRun = True
        awbset.IsPentadalRun = False

        Dim transpiredWaterInterval As Double = 90
        Dim aRegionSet As RegionSet = ReadARegion(aRegionName)
        Dim ahead As gisfc.BilHeader = GetHeaderFromRegionSet(aRegionSet)

        Dim DekadsInSeason1 As Integer = 60 'In one year (Including the rainy season start's prior 6 dekads) what is the maximum possible number of total dekads to be encountered?

        Dim IsPevsFound As Boolean = False, PptisFound As Boolean = False

        PublicMessage += "Initializing Water Balance Set " & vbCrLf
        ' Initialization again comes before the readers, which need awbset.aRegionSet.
        InitializeWBset(awbset, aRegionSet) 'initialize

        'Write the message down
        PublicMessage += "Reading Static Datasets: "

        PublicMessage += "Mask, "
        ' All four static readers use silently set to True, so a failure only shows up in their
        ' return values.
        Dim IsMaskFound As Boolean = ReadMask(True, awbset, aUserSettings, True, "", "")

        PublicMessage += "LGP, "
        Dim IsLGPFound As Boolean = ReadLGP(True, aUserSettings, awbset, "")

        PublicMessage += "WHC, "
        Dim IsWHCFound As Boolean = ReadWHC(True, aUserSettings, awbset, "")

        PublicMessage += "ClimSOS" & vbCrLf
        Dim ClimSosFound As Boolean = ReadClimSOS(True, awbset, awbset.aRegionSet.sosClimName, "")

        PublicMessage += "Reading or Calculating SOS. Please wait." & vbCrLf
        ' The caller receives awbset.sos_grid as InitializeWBset and the static readers left it;
        ' nothing in this routine computes SOS.
        Return awbset.sos_grid 'return the SOS grid

    End Function

    ''' <summary>
    ''' Chooses a mask file name, checks it against the region twice, then clips and resamples it
    ''' into awbset.mask_grid. It returns True only when the grid ends up filled.
    ''' </summary>
    Public Function ReadMask_old(ByVal silently As Boolean, _
                             ByRef awbset As WaterBalanceGridDataSet, _
                             Optional ByVal useModelSettings As Boolean = True, _
                             Optional ByVal aMaskName As String = "", _
                             Optional ByRef ErrrMsg As String = "") As Boolean

        'Read the static data for WRSI to use as mask
        Dim ahead As gisfc.BilHeader
        Dim errMsg As String
        Dim ncols As Integer, nrows As Integer

        'The next line of code is bug, I should check if file exists even if aMaskName <> "", so I am adding it to the condition
        If useModelSettings Or aMaskName = "" Or Not File.Exists(aMaskName) Then
            ' useModelSettings set to True, an empty name or a missing file all send the choice to
            ' UserModelSettings: the region's default mask when UseDefaultMask is set, otherwise
            ' MaskName. An existing file passed with useModelSettings set to False is kept.
            If UserModelSettings.UseDefaultMask Then aMaskName = awbset.aRegionSet.defaultMaskName Else aMaskName = UserModelSettings.MaskName
        Else
            aMaskName = aMaskName
        End If
        Dim retMaskName As String = aMaskName

        ' The first test uses the region name; if it fails, the region's defaultMaskName replaces
        ' the chosen file.
        If Not GISfuncs.IsBilInRegion(aMaskName, _
                                          awbset.aRegionSet.RegionName) Then retMaskName = awbset.aRegionSet.defaultMaskName

        ' The second test uses the whole region set. On failure, the message goes to ErrrMsg when
        ' silently is True, otherwise into a message box, and the function returns False before
        ' reading anything.
        If Not GISfuncs.IsBilInRegion(retMaskName, awbset.aRegionSet) Then
            If silently Then : ErrrMsg = "Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & errMsg
            Else : MsgBox("Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & errMsg, MsgBoxStyle.Exclamation, "")
            End If
            Return False
        End If

        ' The header comes from the region, not from the mask file; a header with zero columns
        ' returns False without reading.
        ahead = GetHeaderFromRegionSet(awbset.aRegionSet)
        If ahead.ncols <> 0 Then
            ' The mask is clipped and resampled onto the region header and written into
            ' awbset.mask_grid, with fixed numeric arguments passed to the library call.
            gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(retMaskName, _
                                                                   ahead, awbset.mask_grid, -9999999, -9999999, _
                                                                   255)

            ' A mask_grid that is still Nothing after the read is reported with the same message
            ' and counts as failure.
            If IsNothing(awbset.mask_grid) Then
                If silently Then : ErrrMsg = "Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & errMsg
                Else : MsgBox("Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & errMsg, MsgBoxStyle.Exclamation, "")
                End If
                Return False
            End If
            Return True
        Else
            Return False
        End If
    End Function

    '2/5/2014. Read maskname from filename.
    Public Function ReadMaskFromFileName(ByVal silently As Boolean, _
                             ByRef awbset As WaterBalanceGridDataSet, _
                             ByVal aMaskName As String, _
                             Optional ByRef ErrrMsg As String = "") As Boolean

        'Read the static data for WRSI to use as mask
        Dim ahead As gisfc.BilHeader
        Dim errMsg As String
        Dim ncols As Integer, nrows As Integer

        ' Takes the mask name from the caller without consulting UserModelSettings; the name is
        ' replaced only when the region-name test fails.
        Dim retMaskName As String = aMaskName
        If Not GISfuncs.IsBilInRegion(aMaskName, _
                                          awbset.aRegionSet.RegionName) Then retMaskName = awbset.aRegionSet.defaultMaskName

        ' Failing the region-set test stops here; ErrrMsg is filled only in silent mode, and only
        ' if the caller passed a variable for it.
        If Not GISfuncs.IsBilInRegion(retMaskName, awbset.aRegionSet) Then
            If silently Then : ErrrMsg = "Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & errMsg
            Else : MsgBox("Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & errMsg, MsgBoxStyle.Exclamation, "")
            End If
            Return False
        End If

        ' Reading proceeds only when the region header has a non-zero column count.
        ahead = GetHeaderFromRegionSet(awbset.aRegionSet)
        If ahead.ncols <> 0 Then
            gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(retMaskName, _
                                                                   ahead, awbset.mask_grid, -9999999, -9999999, _
                                                                   255)

            ' Success means mask_grid is not Nothing after the clip and resample.
            If IsNothing(awbset.mask_grid) Then
                If silently Then : ErrrMsg = "Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & errMsg
                Else : MsgBox("Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & errMsg, MsgBoxStyle.Exclamation, "")
                End If
                Return False
            End If
            Return True
        Else
            Return False
        End If
    End Function

    '2/5/2014. Read LGPname from filename.
    Public Function ReadLGPfromFileName(ByVal silently As Boolean, _
                             ByRef awbset As WaterBalanceGridDataSet, _
                             ByVal aLGPName As String, _
                             Optional ByRef ErrrMsg As String = "") As Boolean

        Dim ahead As gisfc.BilHeader
        Dim errMsg As String
        Dim ncols As Integer, nrows As Integer

        'Check if LGP file is bil, then use it. If not bil, use default LGP bil file.
        Dim retLGPname As String = aLGPName
        ' A name failing the region-name test is swapped for the region's defaultLGPname before
        ' the extent check.
        If Not GISfuncs.IsBilInRegion(aLGPName, _
                                          awbset.aRegionSet.RegionName) Then retLGPname = awbset.aRegionSet.defaultLGPname

        ' The fallback LGP file must still pass the region-set test, otherwise the function
        ' returns False with the LGP message.
        If Not GISfuncs.IsBilInRegion(retLGPname, awbset.aRegionSet) Then
            If silently Then : ErrrMsg = "LGP Image is smaller than analysis area. Cannot load it up. Try changing your LGP file, or the settings in the region file. Specific Error is:" & errMsg
            Else : MsgBox("LGP Image is smaller than analysis area. Cannot load it up. Try changing your LGP file, or the settings in the region file. Specific Error is:" & errMsg, MsgBoxStyle.Exclamation, "")
            End If
            Return False
        End If

        ' The LGP grid is built on the region header, so its size follows the region, not the
        ' source file.
        ahead = GetHeaderFromRegionSet(awbset.aRegionSet)
        If ahead.ncols <> 0 Then
            gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(retLGPname, _
                                                                   ahead, awbset.lgp_grid, -9999999, -9999999, _
                                                                   255)

            ' awbset.lgp_grid left as Nothing after the read produces the same message and a False
            ' result.
            If IsNothing(awbset.lgp_grid) Then
                If silently Then : ErrrMsg = "LGP Image is smaller than analysis area. Cannot load it up. Try changing your LGP file, or the settings in the region file. Specific Error is:" & errMsg
                Else : MsgBox("LGP Image is smaller than analysis area. Cannot load it up. Try changing your LGP file, or the settings in the region file. Specific Error is:" & errMsg, MsgBoxStyle.Exclamation, "")
                End If
                Return False
            End If
            Return True
        Else
            Return False
        End If
    End Function

    '2/5/2014. Read WHCname from filename.
    Public Function ReadWHCfromFileName(ByVal silently As Boolean, _
                             ByRef awbset As WaterBalanceGridDataSet, _
                             ByVal aWHCName As String, _
                             Optional ByRef ErrrMsg As String = "") As Boolean

        Dim ahead As gisfc.BilHeader
        Dim errMsg As String
        Dim ncols As Integer, nrows As Integer

        Dim retWHCname As String = aWHCName
        ' As with the mask and LGP, a name failing the region-name test is swapped for the
        ' region's defaultWHCname.
        If Not GISfuncs.IsBilInRegion(aWHCName, awbset.aRegionSet.RegionName) Then retWHCname = awbset.aRegionSet.defaultWHCname

        ' On a failed region-set test, the WHC message goes to ErrrMsg in silent mode or to a
        ' message box otherwise, and nothing is read.
        If Not GISfuncs.IsBilInRegion(retWHCname, awbset.aRegionSet) Then
            If silently Then : ErrrMsg = "WHC Image is smaller than analysis area. Cannot load it up. Try changing your WHC file, or the settings in the region file. Specific Error is:" & errMsg
            Else : MsgBox("WHC Image is smaller than analysis area. Cannot load it up. Try changing your WHC file, or the settings in the region file. Specific Error is:" & errMsg, MsgBoxStyle.Exclamation, "")
            End If
            Return False
        End If

        ahead = GetHeaderFromRegionSet(awbset.aRegionSet)
        ' A zero column count in the region header returns False without touching awbset.whc_grid.
        If ahead.ncols <> 0 Then
            gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(retWHCname, _
                                                                   ahead, awbset.whc_grid, -9999999, -9999999, _
                                                                   255)

            ' A whc_grid still Nothing after reading is treated as failure and reported like the
            ' extent error.
            If IsNothing(awbset.whc_grid) Then
                If silently Then : ErrrMsg = "WHC Image is smaller than analysis area. Cannot load it up. Try changing your WHC file, or the settings in the region file. Specific Error is:" & errMsg
                Else : MsgBox("WHC Image is smaller than analysis area. Cannot load it up. Try changing your WHC file, or the settings in the region file. Specific Error is:" & errMsg, MsgBoxStyle.Exclamation, "")
                End If
                Return False
            End If
            ' True is returned only on this path, after the clip and resample has filled
            ' awbset.whc_grid.
            Return True
        Else
            Return False
        End If
    End Function


End Module
