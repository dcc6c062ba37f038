' Derives start-of-season (SOS) grids for the water balance, and climatological season grids, all
' indexed by pixel. CalcSOS_Pentad steps each processible pixel pentad by pentad from six dekads
' before the season start. At each pentad it runs the one-pixel water balance and tests rain or
' soil-moisture criteria to fill sos_grid, sosanom_grid and sos_anom_combined_grid, and it can
' restart a failed crop. ReadOrCalcSOS and ReadOrCalcSOS_Pentad choose between calculating SOS and
' reading it, according to UserModelSettings.UseSOStype. CalcClimSOS_EOS_LGP derives
' climatological SOS, EOS, growing-period length and humid-period grids from a year of average
' rainfall and PET, then writes and displays them as .bil maps.
Option Strict Off
Option Explicit On


Imports gisfunctions.MapIO
Imports gisfunctions.BILfunctions
Imports gisfunctions.ImageRegistration
Imports System.IO
Imports gisfunctions.gisTypes
Imports sharedFunctions.PublicTools
Imports sharedFunctions.GraphicFuncs


Partial Module WRSI

    '------------------------------------------------------------------------------------------------------------------

    Public Function CalcSOS_Pentad(ByVal year As Integer, ByRef awbset As WaterBalanceGridDataSet,
                                   Optional ByVal SaveOutput As Boolean = True, Optional outdir As String = "", Optional outfileprefix As String = "") As Boolean
        'handles the settings and calls the one-pixel WRSI function for every pixel
        Dim pentadPPTNeedToRestartFrom As PentadDate
        Dim SearchForSOSdowntoThisPentad_YMP As PentadDate
        Dim SearchForSOSdowntoThisPentad_PT As Integer
        Dim DoNotSearchDownToThisPentad As Integer
        Dim sosStartingPentad As PentadDate
        Dim soilMoistureThresholdMet As Boolean

        ' Calculate the last date that has data
        pentadPPTNeedToRestartFrom = DateFunctions.PT2YMP(awbset.lastCurrentPPT_pentad, awbset.lastCurrentPPT_year)
        ' Calculate the first date that we want to search for a SOS
        SearchForSOSdowntoThisPentad_YMP = DateFunctions.Dekad2Pentad(DateFunctions.EK2YMK(awbset.aRegionSet.initialDekad, 2000))
        ' Both search bounds are built in year 2000 only to get pentad numbers within a year. When
        ' the search start is greater than the pentad of finalDekad, the season crosses the year
        ' end, and the choice of year for the climatological SOS further down depends on that.
        SearchForSOSdowntoThisPentad_PT = DateFunctions.YMP2PT(SearchForSOSdowntoThisPentad_YMP)
        ' Pentad of the final dekad of the region
        DoNotSearchDownToThisPentad = DateFunctions.YMP2PT(DateFunctions.Dekad2Pentad(DateFunctions.EK2YMK(awbset.aRegionSet.finalDekad, 2000)))

        Dim bigHeader As BilHeader
        Dim theRegionSet As RegionSet = awbset.aRegionSet
        bigHeader = GetHeaderFromRegionSet(theRegionSet)
        InitializeWBset(awbset, awbset.aRegionSet)

        ' SOS needs to start in the midst of the rain season - but end when the rainsesson goes on past the last dekad we have data for
        Dim initialDekDateNeedToStartFrom As DekDate
        Dim pentadNeedToGoUpTo As PentadDate
        ' This counts dekads, not days. The loop starts 6 dekads, or 12 pentads, before
        ' initialDekad, which is why SOS is only set or reset once i reaches 12.
        Const daysFilledOnceStarted As Integer = 6
        Dim dekadDateNeedToRestartFrom As DekDate
        Dim pentadNeedToRestartFrom As PentadDate
        Dim sosclimyear As Integer

        ' The value 160 marks a pixel with no SOS yet. sos_grid holds it until a start is found,
        ' and setting it back after a crop failure lets the loop find a new start. The same value
        ' is also tested in sosanom_grid and sosclim_grid.
        Dim RestartWBsince As Integer = 160
        Dim i As Integer, j As Integer, k As Integer
        Dim pentadcount As Integer
        Dim foundRestart As Boolean = False
        Dim foundRestart2 As Boolean = False
        Dim SOSfromClimForOneYearanom As Integer
        Dim SOSanomFromClim As Integer
        Dim pentadsBehindLastPPT As Integer
        Dim dekadsNeedToGoUpToAndBeyond As Integer
        Dim dekadDateNeedToGoUpToAndBeyond As DekDate
        Dim sosPentadFromPPTgrid As PentadDate


        Dim npixelsToProcess As Integer
        ' This is the last pixel index of ppt_cube, so the pixel loops cover every row of the
        ' cube.
        npixelsToProcess = awbset.ppt_cube.GetUpperBound(0)

        ' Every pixel starts with no wilting pentads recorded. Pixels outside the region (mask 0)
        ' get SOS 0, and all others get 160 so the season loop can set them.
        For k = 0 To npixelsToProcess
            awbset.wilting1_grid(k) = 0
            awbset.wilting2_grid(k) = 0

            ' for mask grid we can have 4 classes. 0 = outside of region,
            ' 1 = processible,
            ' 2 = processible, where wet season mask and dry season mask overlap
            ' 3 = drop from GeoCLIMv1 due to lack of data density

            If awbset.mask_grid(k) = 0 Then
                awbset.sos_grid(k) = 0
            Else
                awbset.sos_grid(k) = RestartWBsince
            End If
        Next


        ' This is the number of dekads the season spans, plus 18. When finalDekad is less than
        ' initialDekad the season crosses the year end, so 36 is added. Dekads 30 to 6 give 6 + 36
        ' - 30 + 18 = 30, and dekads 7 to 24 give 35.
        If theRegionSet.finalDekad < theRegionSet.initialDekad Then
            dekadsNeedToGoUpToAndBeyond = theRegionSet.finalDekad + 36 - theRegionSet.initialDekad + 18
        Else
            dekadsNeedToGoUpToAndBeyond = theRegionSet.finalDekad - theRegionSet.initialDekad + 18
        End If

        ' These dates use the requested year. The restart date lies 6 dekads before initialDekad,
        ' and the end date lies the computed span after it.
        initialDekDateNeedToStartFrom = DateFunctions.EK2YMK(theRegionSet.initialDekad, year)
        dekadDateNeedToRestartFrom = DateFunctions.SubtractDekads(initialDekDateNeedToStartFrom, daysFilledOnceStarted)
        dekadDateNeedToGoUpToAndBeyond = DateFunctions.AddDekads(dekadDateNeedToRestartFrom, dekadsNeedToGoUpToAndBeyond)

        Dim initialPentadNeedToStartFrom As PentadDate
        initialPentadNeedToStartFrom = DateFunctions.Dekad2Pentad(initialDekDateNeedToStartFrom)

        Dim growStartPentadNeedToStartFrom As PentadDate
        ' This pentad is index 0 of the season loop: i counts pentads after it, and ppt_cube and
        ' pptIsAnnual are indexed by the same i.
        growStartPentadNeedToStartFrom = DateFunctions.Dekad2Pentad(dekadDateNeedToRestartFrom)

        pentadNeedToGoUpTo = DateFunctions.Dekad2Pentad(dekadDateNeedToGoUpToAndBeyond)


        ' Only pixels with mask value 1 are processed. Pixels with mask 0, 2 or 3 keep the SOS set
        ' in the first loop and get no anomaly or combined value here.
        For k = 0 To awbset.ppt_cube.GetUpperBound(0)

            ' for mask grid we can have 4 classes. 0 = outside of region,
            ' 1 = processible,
            ' 2 = processible, where wet season mask and dry season mask overlap
            ' 3 = drop from GeoCLIMv1 due to lack of data density
            If awbset.mask_grid(k) = 1 Then

                ' The loop stops 5 short of the last pentad because the rain test reads pentads i
                ' to i + 5.
                For i = 0 To awbset.ppt_cube.GetUpperBound(1) - 5
                    pentadNeedToRestartFrom = DateFunctions.AddPentads(growStartPentadNeedToStartFrom, i)

                    pentadcount = DateFunctions.YMP2PT(pentadNeedToRestartFrom)

                    ' This runs the one-pixel water balance for the current pentad before any
                    ' test. The swi_grid, top15cm_swat_grid, wrsi_grid and percentSeason_grid
                    ' values read below are therefore those left for pixel k by this call.
                    CalcWRSIfor1Pixel_forSOScalc_Pentad(k, pentadNeedToRestartFrom, awbset, initialPentadNeedToStartFrom)

                    'THIS SECTION ADDS ROBUST SOS RAIN CRITERIA
                    If UserModelSettings.SOScalcSet.calcsUseRainThreshold Then 'calcs SOS using rain threshold
                        ' A start needs six annual pentads from i. The first pentad must be above
                        ' 60% of Dekad1Threshold, the first two must sum to at least
                        ' Dekad1Threshold, and the next four must sum to at least
                        ' Dekad2plus3Threshold. With Dekad1Threshold 25, pentads of 16 and 10 pass
                        ' the first two tests, while 14 and 12 fail because 14 is not above 15.
                        If awbset.pptIsAnnual(i) And awbset.pptIsAnnual(i + 1) And awbset.pptIsAnnual(i + 2) And awbset.pptIsAnnual(i + 3) And awbset.pptIsAnnual(i + 4) And awbset.pptIsAnnual(i + 5) = True Then ' if all pentads annual ppt, true
                            ' The partial sums go through CShort, so a total outside the Short
                            ' range raises an overflow exception instead of being compared.
                            If (awbset.ppt_cube(k, i) > UserModelSettings.SOScalcSet.Dekad1Threshold * 0.6 And CShort(awbset.ppt_cube(k, i) + awbset.ppt_cube(k, i + 1)) >= UserModelSettings.SOScalcSet.Dekad1Threshold And CShort(CShort(awbset.ppt_cube(k, i + 2) + awbset.ppt_cube(k, i + 3)) + awbset.ppt_cube(k, i + 4)) + awbset.ppt_cube(k, i + 5) >= UserModelSettings.SOScalcSet.Dekad2plus3Threshold) = True Then 'if all thresholds met
                                foundRestart = True
                            Else : foundRestart = False
                            End If
                        Else
                            foundRestart = False
                        End If

                        If Not foundRestart Then
                            ' When the current pentad is the last pentad with rainfall, or up to
                            ' three pentads before it, the six-pentad window reaches past the
                            ' available rainfall. In that case a relaxed test applies.
                            pentadsBehindLastPPT = DateFunctions.Subtract2Pentads(pentadPPTNeedToRestartFrom, pentadNeedToRestartFrom)
                            If pentadsBehindLastPPT >= 0 AndAlso pentadsBehindLastPPT < 4 Then 'near the end of the available data
                                If awbset.pptIsAnnual(i) = True Then 'if annual ppt true
                                    ' If pentad i is annual but the next one is not, pentad i must
                                    ' reach Dekad1Threshold on its own. Otherwise the two-pentad
                                    ' test applies without the later four-pentad sum.
                                    If awbset.pptIsAnnual(i + 1) = False Then 'if pentad 2 annual FALSE
                                        If awbset.ppt_cube(k, i) >= UserModelSettings.SOScalcSet.Dekad1Threshold Then ' if pentad 1 above threshold TRUE
                                            foundRestart = True
                                        End If
                                    Else
                                        ' The 60% rule still applies here. With Dekad1Threshold
                                        ' 25, pentads 20 and 6 pass, but 12 and 20 fail because 12
                                        ' is not above 15.
                                        If CShort(awbset.ppt_cube(k, i) + awbset.ppt_cube(k, i + 1)) >= UserModelSettings.SOScalcSet.Dekad1Threshold And awbset.ppt_cube(k, i) > UserModelSettings.SOScalcSet.Dekad1Threshold * 0.6 Then ' if adjacent pentads annual TRUE
                                            foundRestart = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else 'doesnt use rain threshold, calcs SOS using other method
                        foundRestart = False
                        ' Without a rain threshold, a start needs a soil-moisture threshold. If
                        ' neither SWI nor the top 15 cm option is selected, foundRestart stays
                        ' False for every pentad.
                        If UserModelSettings.SOScalcSet.calcsUseSWIthreshold = True Or UserModelSettings.SOScalcSet.calcsUseTop15cmSoilMoisturethreshold = True Then 'SOS calc by SWI/top15

                            'check if past pentads are annual
                            foundRestart2 = True

                            ' Pentads 1 to i of the module-level pptIsAnnual must all be annual.
                            ' Index 0 is not checked, and at i = 0 the loop body never runs, so
                            ' the check passes.
                            For j = 1 To i
                                If pptIsAnnual(j) = False Then
                                    foundRestart2 = False
                                End If
                            Next j

                            'checks for soil moisture threshold
                            If foundRestart2 = True Then
                                ' SWI takes precedence when both the SWI and top 15 cm options are
                                ' selected. Both compare against the same SoilMoistureThreshold.
                                If UserModelSettings.SOScalcSet.calcsUseSWIthreshold = True Then
                                    If awbset.swi_grid(k) >= UserModelSettings.SOScalcSet.SoilMoistureThreshold Then 'if SWI above threshold
                                        soilMoistureThresholdMet = True
                                    Else : soilMoistureThresholdMet = False
                                    End If
                                ElseIf UserModelSettings.SOScalcSet.calcsUseTop15cmSoilMoisturethreshold = True Then
                                    If awbset.top15cm_swat_grid(k) >= UserModelSettings.SOScalcSet.SoilMoistureThreshold Then
                                        soilMoistureThresholdMet = True
                                    Else : soilMoistureThresholdMet = False
                                    End If
                                End If

                                If soilMoistureThresholdMet = True Then
                                    'use other threshold filters
                                    If UserModelSettings.SOScalcSet.UseDesiredPlantingDekadOnly_IfValid = True Then
                                        ' Only the pentad whose number equals DesiredPlantingPentad
                                        ' qualifies; any other pentad clears foundRestart.
                                        If pentadcount = UserModelSettings.SOScalcSet.DesiredPlantingPentad Then
                                            foundRestart = True
                                        Else : foundRestart = False
                                        End If

                                    ElseIf UserModelSettings.SOScalcSet.UseNearestToDesiredPracticalPlantingDekad = True Then
                                        'shifts pentads before the start of the search into the next year
                                        Dim compensatedcurrentPentad As Integer
                                        ' In a season crossing the year end, pentads before the
                                        ' search start belong to the next year, so 72 is added to
                                        ' place them after it. This comparison reads currentDekad,
                                        ' while the value shifted is pentadcount.
                                        If currentDekad < SearchForSOSdowntoThisPentad_PT Then
                                            compensatedcurrentPentad = pentadcount + (1 * 72)
                                        Else
                                            compensatedcurrentPentad = pentadcount
                                        End If

                                        Dim compensatedDesiredPlantingpentad As Integer
                                        ' For example, with SearchForSOSdowntoThisPentad_PT 55 and
                                        ' DesiredPlantingPentad 10, the desired pentad becomes 82,
                                        ' so a current pentad of 60 is not yet at or past it.
                                        If UserModelSettings.SOScalcSet.DesiredPlantingPentad < SearchForSOSdowntoThisPentad_PT Then
                                            compensatedDesiredPlantingpentad = UserModelSettings.SOScalcSet.DesiredPlantingPentad + (1 * 72)
                                        Else
                                            compensatedDesiredPlantingpentad = UserModelSettings.SOScalcSet.DesiredPlantingPentad
                                        End If

                                        ' Any pentad at or after the desired planting pentad
                                        ' qualifies, so the first qualifying pentad is the nearest
                                        ' one on or after it.
                                        If compensatedcurrentPentad >= compensatedDesiredPlantingpentad Then
                                            foundRestart = True
                                        Else
                                            foundRestart = False
                                        End If

                                    Else
                                        ' With no planting-date filter, meeting the soil-moisture
                                        ' threshold alone counts as a start.
                                        foundRestart = True
                                    End If
                                Else
                                    foundRestart = False
                                End If
                            End If
                        End If
                    End If

                    ' Crop failure is checked only from the search-start pentad onward, and only
                    ' for a pixel that already has an SOS.
                    If i >= 12 Then
                        If awbset.sos_grid(k) <> RestartWBsince Then
                            'restarting after WB has previously restarted
                            If UserModelSettings.SOScalcSet.useWRSIthresholdInsteadofSWIthresholdToRestart Then ' if wrsi to restart is checked
                                ' A WRSI at or below the threshold counts as wilting. The first
                                ' such pentad is stored in wilting1_grid, the next in
                                ' wilting2_grid, and later ones are not recorded.
                                If awbset.wrsi_grid(k) <= UserModelSettings.SOScalcSet.restartThresholdWithWRSI Then
                                    If awbset.wilting1_grid(k) <> 0 Then
                                        If awbset.wilting2_grid(k) = 0 Then awbset.wilting2_grid(k) = pentadcount
                                    Else
                                        awbset.wilting1_grid(k) = pentadcount
                                    End If
                                    If UserModelSettings.SOScalcSet.RestartCropWhenFailed Then
                                        ' A restart is allowed only while percentSeason_grid is at
                                        ' or below the limit. The water balance is reset except
                                        ' for soil water, and SOS goes back to 160 so that a later
                                        ' pentad can become the new SOS.
                                        If awbset.percentSeason_grid(k) <= UserModelSettings.SOScalcSet.CropCanStillRestartWithinPctLGPthreshold Then
                                            'if we exceed this pct threshold we can no longer restart the wb
                                            resetWB_gridExceptSoilWaterfor1Pixel(awbset, k)
                                            awbset.sos_grid(k) = RestartWBsince
                                        Else
                                            ' Do Nothing. We are allowing it to restart - but this doesn't matter. Since the crop has failed
                                            ' it will never be planted and there is thus nothing to report
                                        End If
                                    End If
                                End If
                            Else
                                'try to restart WRSI
                                If awbset.swi_grid(k) <= UserModelSettings.SOScalcSet.restartThresholdWithSWI Then
                                    ' This applies the same wilting record and restart rule as the
                                    ' WRSI branch, but it is triggered by SWI at or below
                                    ' restartThresholdWithSWI.
                                    If awbset.wilting1_grid(k) <> 0 Then
                                        If awbset.wilting2_grid(k) = 0 Then awbset.wilting2_grid(k) = pentadcount
                                    Else
                                        awbset.wilting1_grid(k) = pentadcount
                                    End If

                                    If UserModelSettings.SOScalcSet.RestartCropWhenFailed Then
                                        If awbset.percentSeason_grid(k) <= UserModelSettings.SOScalcSet.CropCanStillRestartWithinPctLGPthreshold Then
                                            'if we exceed this pct threshold we can no longer restart the wb
                                            resetWB_gridExceptSoilWaterfor1Pixel(awbset, k)
                                            awbset.sos_grid(k) = RestartWBsince
                                        Else
                                            ' Do Nothing. We are allowing it to restart - but this doesn't matter. Since the crop has failed
                                            ' it will never be planted and there is thus nothing to report
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' A climatological SOS of 0 or 160 gives no reference. The window index is set
                    ' to 1 and sosStartingPentad to its default, whose Year of 0 makes
                    ' SOSanomFromClim 0 below.
                    If awbset.sosclim_grid(k) = 160 Or awbset.sosclim_grid(k) = 0 Then '0 or 160 meaning: we don't know what climatological SOS is
                        SOSfromClimForOneYearanom = 1
                        sosStartingPentad = Nothing
                    Else
                        sosclimyear = year
                        ' When the season crosses the year end, a climatological SOS earlier in
                        ' the year than the search start lies in the next year. With search start
                        ' 55 and climatological SOS 8 in year 2010, the reference becomes pentad 8
                        ' of 2011.
                        If SearchForSOSdowntoThisPentad_PT > DoNotSearchDownToThisPentad Then
                            If awbset.sosclim_grid(k) < SearchForSOSdowntoThisPentad_PT Then
                                sosclimyear = year + 1
                            Else
                                sosclimyear = year
                            End If
                        End If

                        sosStartingPentad = DateFunctions.PT2YMP(awbset.sosclim_grid(k), sosclimyear)

                        ' This is the offset of the climatological SOS from the loop's first
                        ' pentad, in the same units as i, so the window test can compare the two
                        ' directly.
                        SOSfromClimForOneYearanom = DateFunctions.Subtract2Pentads(sosStartingPentad, growStartPentadNeedToStartFrom)
                    End If

                    If sosStartingPentad.Year = 0 Then
                        SOSanomFromClim = 0
                    Else
                        ' This gives the pentads from the climatological SOS to the current
                        ' pentad, positive when the current pentad is later, as the 150 and
                        ' 100-minus values below assume.
                        SOSanomFromClim = DateFunctions.Subtract2Pentads(pentadNeedToRestartFrom, sosStartingPentad)
                    End If

                    If foundRestart = True Then
                        If i >= 12 Then
                            If UserModelSettings.SOScalcSet.IgnoreClimatology = True Then
                                If awbset.sos_grid(k) = RestartWBsince Then
                                    ' Only the first start is kept while sos_grid is not 160. The
                                    ' value is the pentad number counted from the search-start
                                    ' pentad, so i = 12 gives SearchForSOSdowntoThisPentad_PT
                                    ' itself. Values past 72 wrap to the next year unless
                                    ' Go_Beyond_Dek36 is set: search start 55 with i = 40 gives
                                    ' 83, which becomes 11.
                                    awbset.sos_grid(k) = i + SearchForSOSdowntoThisPentad_PT - 12
                                    If UserModelSettings.SOScalcSet.Go_Beyond_Dek36 = False Then
                                        If awbset.sos_grid(k) > 72 Then
                                            awbset.sos_grid(k) = awbset.sos_grid(k) - 72
                                        End If
                                    End If
                                    ' Without climatology, the anomaly is fixed at 100.
                                    awbset.sosanom_grid(k) = 100
                                End If
                            Else 'if ignore climatology is FALSE:
                                ' The allowed window is given in dekads and doubled to get
                                ' pentads. With a climatological offset of 30, maxDeksEarly 3 and
                                ' maxDeksLate 4, starts at i from 24 to 38 are accepted.
                                If i >= SOSfromClimForOneYearanom - UserModelSettings.SOScalcSet.maxDeksEarly * 2 And i <= SOSfromClimForOneYearanom + UserModelSettings.SOScalcSet.maxDeksLate * 2 Then
                                    'SOS is within the allowed window around the climatological SOS
                                    If awbset.sos_grid(k) = RestartWBsince Then
                                        awbset.sos_grid(k) = i + SearchForSOSdowntoThisPentad_PT - 12
                                        If UserModelSettings.SOScalcSet.Go_Beyond_Dek36 = False Then
                                            If awbset.sos_grid(k) > 72 Then
                                                awbset.sos_grid(k) = awbset.sos_grid(k) - 72
                                            End If
                                        End If
                                        ' The anomaly is stored as 100 minus the pentads late, so
                                        ' 2 pentads late gives 98 and 3 pentads early gives 103.
                                        ' An anomaly still at 160 gets 100.
                                        If awbset.sosanom_grid(k) = 160 Then
                                            awbset.sosanom_grid(k) = 100
                                        Else
                                            awbset.sosanom_grid(k) = 100 - SOSanomFromClim
                                        End If
                                    End If
                                Else
                                    'otherwise, if sos isnt within the window:
                                    If SOSanomFromClim < 0 Then
                                        ' A start outside the window does not set SOS. Before the
                                        ' climatological SOS it gives an anomaly of 150; otherwise
                                        ' it gives 100 - SOSanomFromClim - 1, so 5 pentads late
                                        ' gives 94.
                                        awbset.sosanom_grid(k) = 150
                                    ElseIf SOSanomFromClim >= 0 Then
                                        awbset.sosanom_grid(k) = 100 - SOSanomFromClim - 1
                                    End If
                                End If
                            End If
                        End If
                    Else
                        'if no restart threshold was met:
                        sosPentadFromPPTgrid = DateFunctions.PT2YMP(awbset.lastCurrentPPT_pentad, awbset.lastCurrentPPT_year)
                        ' When no start is found, the anomaly is set only at the last pentad with
                        ' rainfall, and only while sosanom_grid is still 0. It becomes 150 if the
                        ' climatological SOS is at or after this pentad, and 100 - SOSanomFromClim
                        ' - 1 otherwise.
                        If awbset.sosanom_grid(k) = 0 AndAlso DateFunctions.Subtract2Pentads(sosPentadFromPPTgrid, pentadNeedToRestartFrom) = 0 Then

                            If SOSanomFromClim <= 0 Then
                                awbset.sosanom_grid(k) = 150
                            Else
                                awbset.sosanom_grid(k) = 100 - SOSanomFromClim - 1
                            End If
                        End If
                    End If

                Next i

                'skipping pixels with too low of a percent of a season:
                If UserModelSettings.SOScalcSet.ExcludeIncompleteAreasFromSOS Then
                    ' Pixels whose season share after the last pentad is below
                    ' AcceptablePercentOfTotalSeasonalGrowth lose both their SOS and their
                    ' anomaly, which are set to 160.
                    If awbset.percentSeason_grid(k) < UserModelSettings.SOScalcSet.AcceptablePercentOfTotalSeasonalGrowth Then
                        awbset.sos_grid(k) = RestartWBsince
                        awbset.sosanom_grid(k) = RestartWBsince
                    End If
                End If

                If UserModelSettings.SOScalcSet.Go_Beyond_Dek36 Then
                    ' With Go_Beyond_Dek36 set, an SOS of 0 is stored as 255.
                    If awbset.sos_grid(k) = 0 Then
                        awbset.sos_grid(k) = 255
                    End If
                End If

                ' A pixel with no SOS and no climatology (0) gets an anomaly of 0.
                If awbset.sos_grid(k) = RestartWBsince And awbset.sosclim_grid(k) = 0 Then
                    awbset.sosanom_grid(k) = 0
                End If

                'Using desired planting dekad
                If (UserModelSettings.SOScalcSet.calcsUseSWIthreshold = True Or UserModelSettings.SOScalcSet.calcsUseTop15cmSoilMoisturethreshold = True) And UserModelSettings.SOScalcSet.UseDesiredPlantingDekadOnly_IfValid = True Then
                    'reset sos equal to 0 if we cant find a sos in the date range
                    If awbset.sos_grid(k) = RestartWBsince Then
                        ' When only the desired planting pentad may qualify, a pixel with no start
                        ' in the range gets SOS 0 instead of 160.
                        awbset.sos_grid(k) = 0
                    End If
                End If

                ' The combined grid shows the SOS when there is one. Otherwise it shows the
                ' anomaly if that is below 100, meaning the climatological start passed with no
                ' start found. No SOS with anomaly 96 stores 96, while no SOS with anomaly 150
                ' stores 160.
                If awbset.sos_grid(k) = RestartWBsince And awbset.sosanom_grid(k) < 100 Then
                    awbset.sos_anom_combined_grid(k) = awbset.sosanom_grid(k)
                Else
                    awbset.sos_anom_combined_grid(k) = awbset.sos_grid(k)
                End If
            End If
        Next


        If SaveOutput Then
            ' An empty outdir falls back to the configured output folder, and a trailing backslash
            ' is added so the file name can be appended directly.
            If outdir = Nothing Then outdir = Settings4Outputs.OutputFolder
            If outdir.EndsWith("\") = False Then outdir = outdir + "\"
            Dim bigHeaderPentad As BilHeader
            bigHeaderPentad = GetHeaderFromRegionSet(awbset.aRegionSet)
            Dim aclrStringtemp As String
            Dim fname As String
            ' The output file name is outdir, then outfileprefix, then "sos_", the year and
            ' ".bil", for example sos_2010.bil with an empty prefix.
            fname = outdir + outfileprefix + "sos_" & year & ".bil"
            writeArrayToBilFile(fname, awbset.sos_grid, bigHeaderPentad)

            ' The colour table is chosen from the values in the SOS grid just written, and the map
            ' is then displayed from the saved file.
            aclrStringtemp = GetAppropriateDatesColorTable(awbset.sos_grid)

            Dim mapGraphic2 As New frmSpatialDataViewer
            Dim mapGraphic3 As New frmSpatialDataViewer
            GraphicFuncsFree.DisplayFreeMapGraphic(mapGraphic2, fname, aclrStringtemp, awbset.aRegionSet, False, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)

        End If

        ' True is returned whenever the function runs to completion.
        Return True
    End Function 'CalcSOS_Pentad

    ''' <summary>
    ''' Chooses SOS by UserModelSettings.UseSOStype. The Calculated type runs the dekad-based
    ''' CalcSOS, saving its output only when a file named ShowAllMenus exists in the program
    ''' settings folder. Any other type reads SOS with ReadSOS and passes anErrorMessage on.
    ''' </summary>
    Public Function ReadOrCalcSOS(ByVal year As Integer, ByRef awbset As WaterBalanceGridDataSet, Optional ByRef anErrorMessage As String = "") As Boolean
        If UserModelSettings.UseSOStype = SOStype.Calculated Then
            If File.Exists(ProgramSettingsFilesDirectory & "ShowAllMenus") Then
                Return CalcSOS(year, awbset, True, "", "")
            Else
                Return CalcSOS(year, awbset, False, "", "")
            End If
        Else
            Return ReadSOS(UserModelSettings.UseSOStype, awbset, True, anErrorMessage)
        End If
    End Function 'ReadOrCalcSOS

    ''' <summary>
    ''' This is the pentad counterpart. Calculated runs CalcSOS_Pentad without saving,
    ''' Climatological reads the climatological grid and uses it as the SOS, and other types go to
    ''' ReadSOS.
    ''' </summary>
    Public Function ReadOrCalcSOS_Pentad(ByVal year As Integer, ByRef awbset As WaterBalanceGridDataSet, Optional ByRef anErrorMessage As String = "") As Boolean
        If UserModelSettings.UseSOStype = SOStype.Calculated Then

            Return CalcSOS_Pentad(year, awbset, False, "", "")
        ElseIf UserModelSettings.UseSOStype = SOStype.Climatological Then

            ' The read result is assigned to the function name rather than returned, so that
            ' sos_grid can still be set afterwards.
            ReadOrCalcSOS_Pentad = ReadClimSOS(True, awbset, awbset.aRegionSet.sosClimName, "")

            ' Assigning an array makes sos_grid and sosclim_grid refer to the same array, so a
            ' later write through either one changes both.
            awbset.sos_grid = awbset.sosclim_grid

        Else
            Return ReadSOS(UserModelSettings.UseSOStype, awbset, True, anErrorMessage)
        End If
    End Function 'ReadOrCalcSOS_Pentad

    ''' <summary>
    ''' Builds climatological SOS, EOS, growing-period length and humid-period grids in dekads. For
    ''' each pixel it rotates a year of average rainfall and PET to start at the driest dekad,
    ''' compares rainfall with a reduced PET, and then writes and shows four .bil maps in outputdir.
    ''' </summary>
    Public Function CalcClimSOS_EOS_LGP(ByVal aregionset As RegionSet, ByVal pptdatadir As String, ByVal petdatadir As String, ByVal outputdir As String,
                                        Optional ByVal pptpref As String = "ppt", Optional ByVal pptdate As String = "EK", Optional ByVal pptsuff As String = ".bil",
                                       Optional ByVal petpref As String = "pet", Optional ByVal petdate As String = "EK", Optional ByVal petsuff As String = ".bil",
                                        Optional ByVal smoothingwindow As Integer = 0, Optional ByVal useUserDefinedData As Boolean = False,
                                        Optional ByVal PETfactor As Double = 0.5)
        ' The season is fixed to dekads 7 to 24 before the climatological data set is initialized
        ' from this region set.
        aregionset.initialDekad = 7
        aregionset.finalDekad = 24

        Dim default_sosClrString As String 'assigned from aregionset.defaultSOSclr
        Dim lgp_clr_string As String
        Dim humid_count_low_clr_string As String
        Dim sos_aclr_string As String
        Dim bigHeader As BilHeader
        Dim mapGraphicCITYEXPAND As frmSpatialDataViewer
        Dim mapGraphicSOS As frmSpatialDataViewer
        Dim mapGraphicEOS As frmSpatialDataViewer
        Dim mapGraphicLGP As frmSpatialDataViewer
        Dim mapGraphicHUMIDNONHUMID As frmSpatialDataViewer
        Dim strFileName_SOS As String
        Dim strFileName_EOS As String
        Dim strFileName_LGP As String
        Dim strFileName_HUMIDPOINTS As String
        Dim bigWBsetClim As WaterBalanceGridDataSet
        Dim j As Integer, k As Integer
        Dim historichumidit() As Byte
        Dim climsos_grid() As Byte
        Dim climlgp_grid() As Byte
        Dim climeos_grid() As Byte
        Dim cubedekad As Integer
        Dim pet_grid() As Short
        Dim ppt_grid() As Short, pet_grid_short() As Short, ibx2() As Integer
        Dim legacyPETdata As ClimateDataset
        Dim legacyPPTdata As ClimateDataset
        Dim ppt_smooth_array() As Short, pet_smooth_array() As Short
        Dim ppt_average_array() As Double
        Dim PET_average_array() As Double
        Dim PETave As Double
        Dim ii As Integer
        '-------------------------------------------
        Dim ppt_test As Boolean, pet_test As Boolean
        Dim foundStart As Boolean, foundEnd As Boolean
        Dim iij As Integer
        Dim bx_irecords0 As Double, bx_irecords1 As Double
        Dim recordcount As Integer
        Dim jjj As Integer

        '-------------------------------------------
        If outputdir.EndsWith("\") = False Then outputdir = outputdir + "\"

        InitializeWBset(bigWBsetClim, aregionset)
        ' User-defined data is read with the _old readers, using the given folders, prefixes, date
        ' formats and suffixes. Otherwise the configured PPTdataset and PETdataset are read.
        If useUserDefinedData Then
            'first save the user defined data settings into the PPT/PET dataset type variables
            With legacyPPTdata
                .AvgDataDateFormat = pptdate
                .AvgDataFolder = pptdatadir
                .AvgDataMissingTo = -9999
                .AvgDataMissingTo = -9999
                .AvgDataPrefix = pptpref
                .AvgDataSuffix = pptsuff
                .DataType = ClimateDataType.ppt
                .DataDateFormat = pptdate
                .DataFolder = pptdatadir
                .DataMissingTo = -9999
                .DataMissingTo = -9999
                .DataPrefix = pptpref
                .DataSuffix = pptsuff
            End With
            With legacyPETdata
                .AvgDataDateFormat = petdate
                .AvgDataFolder = petdatadir
                .AvgDataMissingTo = -9999
                .AvgDataMissingTo = -9999
                .AvgDataPrefix = petpref
                .AvgDataSuffix = petsuff
                .DataType = ClimateDataType.pet
                .DataDateFormat = petdate
                .DataFolder = petdatadir
                .DataMissingTo = -9999
                .DataMissingTo = -9999
                .DataPrefix = petpref
                .DataSuffix = petsuff
            End With
            ReadPPT_cube_old(2000, bigWBsetClim, True, True, False, -9999, pptdatadir, pptpref, pptdate, pptsuff)
            ReadPET_cube_old(2000, bigWBsetClim, True, True, False, -9999, petdatadir, petpref, petdate, petsuff)
        Else
            ' This reads the ppt data from 2000 into bigWBsetClim.ppt_cube (i, j), records 0 to 35
            ReadPPT_cube(2000, bigWBsetClim, PPTdataset, True, True, False, -9999, useUserDefinedData)
            ReadPET_cube(2000, bigWBsetClim, PETdataset, True, True, False, -9999, useUserDefinedData)
        End If
        ' Determine how many records (pixels) are in the cube
        recordcount = bigWBsetClim.wrsi_grid.GetUpperBound(0) + 1 'number of records
        ReDim ibx2(recordcount - 1) 'index of the dekad with the lowest rainfall for each pixel
        For ii = 0 To recordcount - 1  ' for each record
            ' 32767 is the largest Short, so the first dekad always passes the test. Because the
            ' test uses <=, the last of equally dry dekads wins: if cube indexes 3 and 20 are both
            ' 0, the result is 20.
            bx_irecords1 = 32767
            For jjj = 0 To 35
                'find which dekad has the lowest rainfall
                If bigWBsetClim.ppt_cube(ii, jjj) <= bx_irecords1 Then
                    bx_irecords1 = bigWBsetClim.ppt_cube(ii, jjj)
                    ibx2(ii) = jjj  ' for each record, get the index of the dekad with mimimum rainfall
                End If
            Next jjj
        Next ii 'the lowest ppt dekad becomes the offset for the start of the rain season

        ReDim historichumidit(ibx2.Length - 1)
        ReDim climlgp_grid(ibx2.Length - 1)
        ReDim climeos_grid(ibx2.Length - 1)
        ReDim climsos_grid(ibx2.Length - 1)
        ReDim ppt_grid(35)
        ReDim pet_grid_short(35)
        ReDim pet_grid(35)

        For k = 0 To ibx2.Length - 1
            'this sets up the dekadal spread for each pixel based on where its lowest ppt dekad was
            bx_irecords0 = ibx2(k)
            cubedekad = bx_irecords0

            'This code builds up ppt and PET series starting at the driest dekad
            '---------------------------------------------------------------------------------------------
            For j = 0 To 35  ' Cycle through each record for each pixel
                ' The series is rotated to start at the driest dekad so the wet season is not
                ' split by the year end. With the driest dekad at cube index 30, j = 10 reads
                ' index 4 (dekad 5).
                cubedekad = bx_irecords0 + j
                If cubedekad > 35 Then cubedekad = cubedekad - 36 ' wraps around the year

                ppt_grid(j) = bigWBsetClim.ppt_cube(k, cubedekad)
                pet_grid_short(j) = bigWBsetClim.pet_cube(k, cubedekad)

                ' Without smoothing, the test PET is half the PET, rounded half to even, so 35
                ' gives 18 and 25 gives 12. PETfactor is applied only in the smoothing branch.
                pet_grid(j) = System.Math.Round(pet_grid_short(j) / 2)
            Next j
            '    ---------------------------------------------------------------------------------------------

            If smoothingwindow <> 0 Then 'if user set the smoothingwindow
                ' The rotated series is padded by smoothingwindow values on each side. Its last
                ' values are copied before the start and its first values after the end, so the
                ' moving average wraps around the year.
                ReDim ppt_smooth_array(35 + smoothingwindow * 2)
                ReDim pet_smooth_array(35 + smoothingwindow * 2)

                For j = smoothingwindow To 35 + smoothingwindow
                    ppt_smooth_array(j) = ppt_grid(j - smoothingwindow)
                    pet_smooth_array(j) = pet_grid_short(j - smoothingwindow)
                Next j
                For j = 1 To smoothingwindow
                    'this duplicates the early values and adds them to the end of the array
                    ppt_smooth_array(35 + smoothingwindow + j) = ppt_grid(j - 1)
                    pet_smooth_array(35 + smoothingwindow + j) = pet_grid_short(j - 1)
                Next j
                For j = 0 To smoothingwindow - 1
                    ' copies the last values to the beginning of the array
                    ppt_smooth_array(j) = ppt_grid(j + 36 - smoothingwindow)
                    pet_smooth_array(j) = pet_grid_short(j + 36 - smoothingwindow)
                Next j

                ReDim ppt_average_array(smoothingwindow - 1)
                ReDim PET_average_array(smoothingwindow - 1)

                Dim startingIndexStop As Integer
                ' The offsets are computed with / and stored in an Integer, which rounds half to
                ' even. A window of 3 averages j-1 to j+1, while a window of 4 turns -1.5 into -2
                ' and averages j-2 to j+1.
                startingIndexStop = -1 * (smoothingwindow - 1) / 2
                Dim ending As Integer
                ending = ((smoothingwindow - 1) / 2)
                For j = smoothingwindow To 35 + smoothingwindow
                    For jjj = 0 To smoothingwindow - 1
                        ppt_average_array(jjj) = ppt_smooth_array(j + (startingIndexStop + jjj))
                        PET_average_array(jjj) = pet_smooth_array(j + (startingIndexStop + jjj))
                    Next jjj

                    ' Each average is written back at the unpadded position, with -9999 passed as
                    ' the missing value. The test PET becomes the smoothed PET times PETfactor.
                    ppt_grid(j - smoothingwindow) = gisfunctions.ImageGlobalStatistics.Average(ppt_average_array, -9999)
                    pet_grid_short(j - smoothingwindow) = gisfunctions.ImageGlobalStatistics.Average(PET_average_array, -9999)

                    PETave = pet_grid_short(j - smoothingwindow) * PETfactor
                    pet_grid(j - smoothingwindow) = PETave
                Next j
            End If

            ' If even the driest dekad's rainfall exceeds full PET, the pixel is treated as wet
            ' all year: LGP is 36, SOS and EOS are 0, and historichumidit keeps its default of 0.
            If ppt_grid(0) > pet_grid_short(0) Then
                'even the driest dekad has more rainfall than PET
                climsos_grid(k) = 0
                climeos_grid(k) = 0
                climlgp_grid(k) = 36
            Else
                ' ppt_test stays True when rainfall never exceeds the reduced PET, and pet_test
                ' when it never exceeds full PET. The humid grid is 1 when rainfall exceeds full
                ' PET in any dekad.
                ppt_test = True
                pet_test = True
                For iij = 0 To 35
                    If ppt_grid(iij) > pet_grid(iij) Then ppt_test = False
                    If ppt_grid(iij) > pet_grid_short(iij) Then pet_test = False
                Next iij
                If pet_test Then
                    historichumidit(k) = 0 ' ppt never exceeds PET
                Else
                    historichumidit(k) = 1
                End If

                If ppt_test Then
                    'ppt never exceeds the reduced PET: no growing period
                    climsos_grid(k) = 0
                    climeos_grid(k) = 0
                    climlgp_grid(k) = 0
                Else
                    'find start and end of rain season
                    foundStart = False
                    foundEnd = False
                    ' SOS is the first upward crossing of rainfall over the reduced PET, and EOS
                    ' is the last downward crossing, both stored as rotated index r + 1. Equal
                    ' values can count as both kinds of crossing. A grid keeps 0 when no crossing
                    ' of its kind is found.
                    For iij = 0 To 34
                        If Not foundStart And ppt_grid(iij + 1) >= pet_grid(iij + 1) And ppt_grid(iij) <= pet_grid(iij) Then
                            climsos_grid(k) = iij + 1
                            foundStart = True
                        End If
                        If ppt_grid(iij + 1) <= pet_grid(iij + 1) And ppt_grid(iij) >= pet_grid(iij) Then
                            climeos_grid(k) = iij + 1
                            foundEnd = True
                        End If
                    Next iij

                    ' An EOS before the SOS, including a start with no later end (EOS still 0),
                    ' marks all three grids with 255.
                    If climeos_grid(k) < climsos_grid(k) Then
                        climeos_grid(k) = 255
                        climsos_grid(k) = 255
                        climlgp_grid(k) = 255
                    Else
                        ' LGP is taken in rotated indices before SOS and EOS are shifted back to
                        ' calendar dekads. Rotated index r is cube index ibx2 + r, which is dekad
                        ' ibx2 + r + 1. An index of 10 with the driest dekad at cube index 30
                        ' gives 41, then 5. An index of 5 gives 36, which is kept.
                        climlgp_grid(k) = climeos_grid(k) - climsos_grid(k)
                        'shift back by the offset of the driest dekad
                        climsos_grid(k) = climsos_grid(k) + ibx2(k) + 1
                        If climsos_grid(k) > 36 Then
                            climsos_grid(k) = climsos_grid(k) - 36
                        End If
                        climeos_grid(k) = climeos_grid(k) + ibx2(k) + 1
                        If climeos_grid(k) > 36 Then
                            climeos_grid(k) = climeos_grid(k) - 36
                        End If
                    End If
                End If
            End If
        Next



        '_____________________________________________________________________________________________
        'Now have SOS, EOS, LGP Climatologies for study area, saves them as .bil
        bigHeader = GetHeaderFromRegionSet(bigWBsetClim.aRegionSet)
        mapGraphicCITYEXPAND = New frmSpatialDataViewer
        mapGraphicSOS = New frmSpatialDataViewer
        mapGraphicEOS = New frmSpatialDataViewer
        mapGraphicLGP = New frmSpatialDataViewer
        mapGraphicHUMIDNONHUMID = New frmSpatialDataViewer
        ' A region file without a defaultSOSclr line gets the dates table that fits the SOS grid.
        default_sosClrString = If(aregionset.defaultSOSclr = "", GetAppropriateDatesColorTable(climsos_grid), aregionset.defaultSOSclr)
        lgp_clr_string = ProgramApplicationDataDirectory & "colors\LGP.CLR"
        humid_count_low_clr_string = ProgramApplicationDataDirectory & "colors\COUNT_LOW.CLR"
        ' The EOS map uses a dates colour table chosen from the EOS grid values.
        sos_aclr_string = GetAppropriateDatesColorTable(climeos_grid)

        ' The mask is read into the climatological data set so that pixels outside the region can
        ' be zeroed before writing.
        ReadMask(True, bigWBsetClim, UserModelSettings, True, "", "")
        For k = 0 To recordcount - 1
            If bigWBsetClim.mask_grid(k) = 0 Then
                climsos_grid(k) = 0
                climeos_grid(k) = 0
                climlgp_grid(k) = 0
                historichumidit(k) = 0
            End If
            ' Pixels marked 255 are written with SOS and EOS 60 and LGP 0. Masked-out pixels were
            ' zeroed first, so they never reach this case.
            If climeos_grid(k) = 255 Then
                climeos_grid(k) = 60
                climsos_grid(k) = 60
                climlgp_grid(k) = 0
            End If
        Next

        ' Each grid is written as the region name followed by ClimSOS, ClimEOS, ClimLGP or
        ' ClimHumidPeriod with a .bil extension, using the region header, and is then displayed
        ' with its colour table.
        strFileName_SOS = outputdir + aregionset.RegionName + "ClimSOS.bil"
        gisfunctions.MapIO.writeArrayToBilFile(strFileName_SOS, climsos_grid, bigHeader)
        mapGraphicSOS.MapTitle = "Climatological SOS for " & aregionset.RegionName & " calculated using PPT-PET analysis"
        GraphicFuncsFree.DisplayFreeMapGraphic(mapGraphicSOS, strFileName_SOS, default_sosClrString, aregionset, False, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)

        strFileName_EOS = outputdir + aregionset.RegionName + "ClimEOS.bil"
        gisfunctions.MapIO.writeArrayToBilFile(strFileName_EOS, climeos_grid, bigHeader)
        mapGraphicEOS.MapTitle = "Climatological EOS for " & aregionset.RegionName & " calculated using PPT-PET analysis"
        GraphicFuncsFree.DisplayFreeMapGraphic(mapGraphicEOS, strFileName_EOS, sos_aclr_string, aregionset, False, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)

        strFileName_LGP = outputdir + aregionset.RegionName + "ClimLGP.bil"
        gisfunctions.MapIO.writeArrayToBilFile(strFileName_LGP, climlgp_grid, bigHeader)
        mapGraphicLGP.MapTitle = "Climatological LGP for " & aregionset.RegionName & " calculated using PPT-PET analysis"
        GraphicFuncsFree.DisplayFreeMapGraphic(mapGraphicLGP, strFileName_LGP, lgp_clr_string, aregionset, False, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)

        strFileName_HUMIDPOINTS = outputdir + aregionset.RegionName + "ClimHumidPeriod.bil"
        gisfunctions.MapIO.writeArrayToBilFile(strFileName_HUMIDPOINTS, historichumidit, bigHeader)
        mapGraphicHUMIDNONHUMID.MapTitle = "Humid versus non-humid areas for " & aregionset.RegionName & " calculated using PPT-PET analysis"
        GraphicFuncsFree.DisplayFreeMapGraphic(mapGraphicHUMIDNONHUMID, strFileName_HUMIDPOINTS, humid_count_low_clr_string, aregionset, False, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)
        MsgBox("Completed calculating Climatological SOS, EOS and LGP")
    End Function

    ''' <summary>
    ''' Calls DekadToPentad for both ppt and pet twice: first with years 2010 to 2010 and date
    ''' formats EK to PT, then with 2006 to 2010 and formats YYYYEK to YYYYPT.
    ''' </summary>
    Public Sub DekadToPentadThis()
        DekadToPentad("ppt", 2010, 2010, "EK", "PT")
        DekadToPentad("pet", 2010, 2010, "EK", "PT")

        DekadToPentad("ppt", 2006, 2010, "YYYYEK", "YYYYPT")
        DekadToPentad("pet", 2006, 2010, "YYYYEK", "YYYYPT")
    End Sub

End Module 'WRSI
