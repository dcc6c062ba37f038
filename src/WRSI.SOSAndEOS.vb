' Finds each pixel's start of season (SOS) and end of season (EOS) from the rainfall cube in a
' WaterBalanceGridDataSet, and places a dekad inside the region's seasonal window. CalcSOS visits
' each masked pixel dekad by dekad, starting six dekads before the region's initial dekad and
' calling CalcWRSIfor1Pixel_forSOScalc at each step. It records the first dekad that passes the
' configured rain or soil-moisture test, plus an anomaly against the climatological start. CalcEOS
' reads the sos_grid that CalcSOS leaves behind and scans forward from each start for a dry spell.
' Both use 60 as the "not found yet" value and can write and display their grid.
Option Strict Off
Option Explicit On
Imports gisfunctions
Partial Module WRSI

    ''' <summary>
    ''' Returns the season start that encloses adekad, or a start whose Year is 0 when adekad lies
    ''' outside the window. Take initialDekad 30, finalDekad 10 and adekad at dekad 5 of year Y.
    ''' Start (Y,30) lies after adekad, so both ends move back to Y-1. End (Y-1,10) now precedes
    ''' start (Y-1,30), so the end moves forward to (Y,10). Dekad 5 of Y falls between the two, so
    ''' the result is (Y-1,30).
    ''' </summary>
    Public Function CalcRegionStartDekad(ByVal adekad As DekDate, ByVal aregionSet As RegionSet) As DekDate
        Dim aRegionSeasonsDek As DekDate = DateFunctions.EK2YMK(aregionSet.initialDekad, adekad.Year)
        Dim bRegionSeasonsDek As DekDate = DateFunctions.EK2YMK(aregionSet.finalDekad, adekad.Year)

        ' A negative difference means adekad comes before this year's start, so the window must
        ' have opened in the previous year.
        Dim aDiffStat As Integer = DateFunctions.Subtract2Dekads(adekad, aRegionSeasonsDek)
        If aDiffStat < 0 Then
            aRegionSeasonsDek.Year -= 1
            bRegionSeasonsDek.Year -= 1
        End If
        ' When the final dekad precedes the initial one, the season crosses the year boundary, and
        ' the end belongs to the year after the start.
        aDiffStat = DateFunctions.Subtract2Dekads(bRegionSeasonsDek, aRegionSeasonsDek)
        If aDiffStat < 0 Then
            bRegionSeasonsDek.Year += 1
        End If
        ' Both differences are recomputed against the adjusted window; adekad is inside only when
        ' neither is negative.
        aDiffStat = DateFunctions.Subtract2Dekads(adekad, aRegionSeasonsDek)
        Dim adiffStat2 As Integer = DateFunctions.Subtract2Dekads(bRegionSeasonsDek, adekad)

        If aDiffStat < 0 Or adiffStat2 < 0 Then
            ' Year 0 marks "not in any season" for callers, since a real DekDate here always
            ' carries the year of adekad or a neighbour.
            aRegionSeasonsDek.Year = 0
        End If

        Return aRegionSeasonsDek
    End Function

    ''' <summary>
    ''' Same window placement as CalcRegionStartDekad, but returns the end of the window. Its Year
    ''' is 0 when adekad falls outside.
    ''' </summary>
    Public Function CalcRegionEndDekad(ByVal adekad As DekDate, ByVal aregionSet As RegionSet) As DekDate

        Dim aRegionSeasonsDek As DekDate = DateFunctions.EK2YMK(aregionSet.initialDekad, adekad.Year)
        Dim bRegionSeasonsDek As DekDate = DateFunctions.EK2YMK(aregionSet.finalDekad, adekad.Year)

        Dim aDiffStat As Integer = DateFunctions.Subtract2Dekads(adekad, aRegionSeasonsDek)
        If aDiffStat < 0 Then
            aRegionSeasonsDek.Year -= 1
            bRegionSeasonsDek.Year -= 1
        End If
        aDiffStat = DateFunctions.Subtract2Dekads(bRegionSeasonsDek, aRegionSeasonsDek)
        If aDiffStat < 0 Then
            bRegionSeasonsDek.Year += 1
        End If
        aDiffStat = DateFunctions.Subtract2Dekads(adekad, aRegionSeasonsDek)
        Dim adiffStat2 As Integer = DateFunctions.Subtract2Dekads(bRegionSeasonsDek, adekad)

        If aDiffStat < 0 Or adiffStat2 < 0 Then
            bRegionSeasonsDek.Year = 0
        End If

        Return bRegionSeasonsDek
    End Function

    ''' <summary>
    ''' Fills both ends of the window at once through the ByRef arguments, using the same year
    ''' shifts as the two single-result functions. Both Years become 0 when adekad lies outside the
    ''' window, so callers can test either one.
    ''' </summary>
    Public Sub CalcRegionStartAndEndDekad(ByVal adekad As DekDate, ByRef seasonStartDek As DekDate, ByRef seasonEndDek As DekDate, ByVal aregionSet As RegionSet)

        seasonStartDek = DateFunctions.EK2YMK(aregionSet.initialDekad, adekad.Year)
        seasonEndDek = DateFunctions.EK2YMK(aregionSet.finalDekad, adekad.Year)

        Dim aDiffStat As Integer = DateFunctions.Subtract2Dekads(adekad, seasonStartDek)
        If aDiffStat < 0 Then
            seasonStartDek.Year -= 1
            seasonEndDek.Year -= 1
        End If
        aDiffStat = DateFunctions.Subtract2Dekads(seasonEndDek, seasonStartDek)
        If aDiffStat < 0 Then
            seasonEndDek.Year += 1
        End If

        aDiffStat = DateFunctions.Subtract2Dekads(adekad, seasonStartDek)
        Dim adiffStat2 As Integer = DateFunctions.Subtract2Dekads(seasonEndDek, adekad)
        If aDiffStat < 0 Or adiffStat2 < 0 Then
            seasonEndDek.Year = 0
            seasonStartDek.Year = 0
        End If
    End Sub

    ''' <summary>
    ''' Picks a dates colour table from the most frequent value in the grid, as returned by
    ''' ImageGlobalStatistics.Mode with 0 as its second argument. Dekads fall into six-dekad bands,
    ''' for example a mode of 20 selects the May–September table. Band 1–5 plus 36 wraps across the
    ''' year end. Any value outside 1–36, such as the 60 placeholder, falls back to the January–May
    ''' table.
    ''' </summary>
    Public Function GetAppropriateDatesColorTable(ByRef anarray() As Short) As String
        Dim mostfreqdekad As Integer
        mostfreqdekad = gisfunctions.ImageGlobalStatistics.Mode(anarray, 0)
        Select Case mostfreqdekad
            Case 6, 7, 8, 9, 10, 11
                Return ProgramApplicationDataDirectory & "\colors\dates_jan_may.clr"
            Case 12, 13, 14, 15, 16, 17
                Return ProgramApplicationDataDirectory & "\colors\dates_mar_jul.clr"
            Case 18, 19, 20, 21, 22, 23
                Return ProgramApplicationDataDirectory & "\colors\dates_may_sep.clr"
            Case 24, 25, 26, 27, 28, 29
                Return ProgramApplicationDataDirectory & "\colors\dates_jul_nov.clr"
            Case 30, 31, 32, 33, 34, 35
                Return ProgramApplicationDataDirectory & "\colors\dates_sep_jan.clr"
            Case 1, 2, 3, 4, 5, 36
                Return ProgramApplicationDataDirectory & "\colors\dates_nov_mar.clr"
            Case Else
                Return ProgramApplicationDataDirectory & "\colors\dates_jan_may.clr"
        End Select
    End Function
    ''' <summary>
    ''' Byte-grid overload with the same band mapping; CalcEOS reaches this one because it passes
    ''' eos_grid. Its paths join "colors\..." straight onto ProgramApplicationDataDirectory without
    ''' a leading separator.
    ''' </summary>
    Public Function GetAppropriateDatesColorTable(ByRef anarray() As Byte) As String
        Dim mostfreqdekad As Integer
        mostfreqdekad = gisfunctions.ImageGlobalStatistics.Mode(anarray, 0)
        Select Case mostfreqdekad
            Case 6, 7, 8, 9, 10, 11
                Return ProgramApplicationDataDirectory & "colors\dates_jan_may.clr"
            Case 12, 13, 14, 15, 16, 17
                Return ProgramApplicationDataDirectory & "colors\dates_mar_jul.clr"
            Case 18, 19, 20, 21, 22, 23
                Return ProgramApplicationDataDirectory & "colors\dates_may_sep.clr"
            Case 24, 25, 26, 27, 28, 29
                Return ProgramApplicationDataDirectory & "colors\dates_jul_nov.clr"
            Case 30, 31, 32, 33, 34, 35
                Return ProgramApplicationDataDirectory & "colors\dates_sep_jan.clr"
            Case 1, 2, 3, 4, 5, 36
                Return ProgramApplicationDataDirectory & "colors\dates_nov_mar.clr"
            Case Else
                Return ProgramApplicationDataDirectory & "colors\dates_jan_may.clr"
        End Select
    End Function

    ''' <summary>
    ''' Same band mapping as GetAppropriateDatesColorTable, but it selects the "_anomcombo" variants
    ''' meant for grids that mix dates and anomaly codes.
    ''' </summary>
    Public Function GetAppropriateDatesComboColorTable(ByRef anarray() As Byte) As String
        Dim mostfreqdekad As Integer
        mostfreqdekad = gisfunctions.ImageGlobalStatistics.Mode(anarray, 0)
        Select Case mostfreqdekad
            Case 6, 7, 8, 9, 10, 11
                Return ProgramApplicationDataDirectory & "\colors\dates_jan_may_anomcombo.clr"
            Case 12, 13, 14, 15, 16, 17
                Return ProgramApplicationDataDirectory & "\colors\dates_mar_jul_anomcombo.clr"
            Case 18, 19, 20, 21, 22, 23
                Return ProgramApplicationDataDirectory & "\colors\dates_may_sep_anomcombo.clr"
            Case 24, 25, 26, 27, 28, 29
                Return ProgramApplicationDataDirectory & "\colors\dates_jul_nov_anomcombo.clr"
            Case 30, 31, 32, 33, 34, 35
                Return ProgramApplicationDataDirectory & "\colors\dates_sep_jan_anomcombo.clr"
            Case 1, 2, 3, 4, 5, 36
                Return ProgramApplicationDataDirectory & "\colors\dates_nov_mar_anomcombo.clr"
            Case Else
                Return ProgramApplicationDataDirectory & "\colors\dates_jan_may_anomcombo.clr"
        End Select
    End Function

    ''' <summary>
    ''' Needs sos_grid from an earlier CalcSOS run. Without it, the function shows a message and
    ''' exits, returning the Boolean default False. On success it returns True. Each masked pixel
    ''' with a real SOS is scanned from the dekad after its start, and the first dry spell that
    ''' qualifies sets its EOS.
    ''' </summary>
    Public Function CalcEOS(ByVal year As Integer, ByRef awbset As WaterBalanceGridDataSet, Optional ByVal SaveOutput As Boolean = True, Optional ByVal outdir As String = "", Optional ByVal outfileprefix As String = "") As Boolean
        If IsNothing(awbset.sos_grid) Then
            MsgBox("The end of season cannot be calculated before the start of season. Please calculate the SOS first.", MsgBoxStyle.Exclamation, "Error: No SOSCalculated")
            Exit Function
        End If

        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim aheader As gisfunctions.gisTypes.BilHeader = GetHeaderFromRegionSet(aRegionSet)

        ' The first dimension of ppt_cube is the pixel index; the second, used later, is the dekad
        ' offset from aStartDek.
        Dim arraySize As Integer = awbset.ppt_cube.GetUpperBound(0)
        ReDim awbset.wilting1_grid(arraySize)
        ReDim awbset.wilting2_grid(arraySize)
        ReDim awbset.sosanom_grid(arraySize)
        ReDim awbset.percentSeason_grid(arraySize)
        ReDim awbset.swi_grid(arraySize)
        ReDim awbset.wrsi_grid(arraySize)

        Dim defaultRestartEOSvalue As Byte = 60
        Dim restartThreshold As Boolean = False
        Dim validEndOfMonsoon As Boolean = False

        For i As Integer = 0 To awbset.ppt_cube.GetUpperBound(0)
            If awbset.mask_grid(i) = 0 Then
                awbset.eos_grid(i) = 0
            Else
                awbset.eos_grid(i) = defaultRestartEOSvalue
            End If
        Next

        Dim endDate As DekDate
        Dim season As Integer
        ' Season length in dekads plus 18 extra, with 36 added when the window wraps the year end.
        ' For example, initial 30 and final 10 give 10+36-30+18 = 34.
        If aRegionSet.finalDekad < aRegionSet.initialDekad Then
            season = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
        Else
            season = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
        End If

        Dim aSeasonEndDek As DekDate = DateFunctions.EK2YMK(aRegionSet.initialDekad, year)
        ' Cube index k corresponds to the dekad k steps after aStartDek, which sits six dekads
        ' before the region's initial dekad.
        Dim aStartDek As DekDate = DateFunctions.SubtractDekads(aSeasonEndDek, 6)
        endDate = DateFunctions.AddDekads(aStartDek, season)

        Dim dekad As Integer

        For i As Integer = 0 To awbset.ppt_cube.GetUpperBound(0)
            ' Both 0 (masked or out of window) and 60 (no start found) are skipped, so EOS is only
            ' sought where a real SOS exists.
            If awbset.sos_grid(i) <> 0 And awbset.sos_grid(i) <> 60 Then
                ' Converts the pixel's SOS dekad-of-year into a cube index. With initialDekad 4,
                ' adekad1 wraps to -2+36 = 34. An SOS of 8 (< 34) then gives 8+36-34 = 10, so the
                ' scan begins at k = 11.
                Dim adekad1 As Integer = aRegionSet.initialDekad - 6
                If adekad1 <= 0 Then
                    adekad1 += 36
                End If
                If awbset.sos_grid(i) < adekad1 Then
                    dekad = awbset.sos_grid(i) + 36 - adekad1
                Else
                    dekad = awbset.sos_grid(i) - adekad1
                End If

                If awbset.mask_grid(i) = 1 Then
                    ' The upper bound leaves room for the look-ahead window, so k-1+j never goes
                    ' past the last dekad index.
                    For k As Integer = 1 To awbset.ppt_cube.GetUpperBound(1) - UserModelSettings.EOScalcSet.numdeksToMonitor
                        If k > dekad Then

                            If awbset.eos_grid(i) = defaultRestartEOSvalue Then
                                Dim adekad As DekDate = DateFunctions.AddDekads(aStartDek, k)
                                Dim newdekad As Integer = DateFunctions.YMK2EK(adekad)

                                Dim Dek_comparison(UserModelSettings.EOScalcSet.numdeksToMonitor) As Integer
                                Dim cntDeks As Integer

                                If UserModelSettings.EOScalcSet.calcsUseRainThreshold Then
                                    'testing for drought conditions
                                    If awbset.ppt_cube(i, k) <= UserModelSettings.EOScalcSet.drynessThreshold Then
                                        cntDeks = 0
                                        For j As Integer = 1 To UserModelSettings.EOScalcSet.numdeksToMonitor
                                            If awbset.ppt_cube(i, k - 1 + j) <= UserModelSettings.EOScalcSet.drynessThreshold Then
                                                Dek_comparison(j) = 0
                                            Else
                                                Dek_comparison(j) = 1
                                            End If

                                            ' cntDeks counts wet dekads only among the first
                                            ' numNearDeksToMonitor of the window.
                                            If j <= UserModelSettings.EOScalcSet.numNearDeksToMonitor Then
                                                cntDeks += Dek_comparison(j)
                                            End If
                                        Next

                                        ' EOS is triggered when the whole window has no more than
                                        ' numthresholdDeks wet dekads and the near part has none.
                                        ' For example, with 4 monitored, 2 near and a limit of 1:
                                        ' flags 0,0,1,0 pass, while 1,0,0,0 fail.
                                        If ImageGlobalStatistics.Sum(Dek_comparison, -9999) <= UserModelSettings.EOScalcSet.numthresholdDeks And cntDeks = 0 Then
                                            restartThreshold = True
                                        Else
                                            restartThreshold = False
                                        End If
                                    Else
                                        restartThreshold = False
                                    End If
                                Else

                                End If

                                ' restartThreshold is only set inside the rain-threshold branch.
                                ' With calcsUseRainThreshold off, it keeps its initial False and
                                ' no EOS is written.
                                If restartThreshold Then
                                    If UserModelSettings.EOScalcSet.IgnoreClimatology Then
                                        If awbset.eos_grid(i) = defaultRestartEOSvalue Then
                                            ' Converts cube index k back to dekad-of-year and
                                            ' subtracts one, so EOS names the dekad before the dry
                                            ' spell. For example, initialDekad 4 and k 20 give
                                            ' 20+4-6-1 = 17.
                                            awbset.eos_grid(i) = k + aRegionSet.initialDekad - 6
                                            awbset.eos_grid(i) -= 1
                                            ' Wraps values past dekad 36 into the next year's
                                            ' numbering.
                                            If awbset.eos_grid(i) > 36 Then
                                                awbset.eos_grid(i) -= 36
                                            End If
                                        End If
                                    Else

                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next

        'messy code, but the point is..if you save or not save grids and display grids.
        If SaveOutput Then
            ' An empty outdir falls back to the configured output folder, and a trailing backslash
            ' is added so the file name can be appended.
            If outdir = vbNullString Then outdir = Settings4Outputs.OutputFolder
            If Not outdir.EndsWith("\") Then outdir &= "\"
            Dim aRegHeader As gisfunctions.gisTypes.BilHeader = GetHeaderFromRegionSet(awbset.aRegionSet)
            ' The file name is outdir + prefix + "eos_" + year + ".bil", for example
            ' "eos_2005.bil" with no prefix.
            Dim eosBField As String = outdir & outfileprefix & "eos_" & year & ".bil"
            gisfunctions.MapIO.writeArrayToBilFile(eosBField, awbset.eos_grid, aRegHeader)

            ' Now for the single-result colortable determination:
            Dim clrfile As String = GetAppropriateDatesColorTable(awbset.eos_grid)
            Dim aDisplay As New frmSpatialDataViewer
            Dim bDisplay As New frmSpatialDataViewer

            ' New method to display graphics!
            GraphicFuncsFree.DisplayFreeMapGraphic(aDisplay, eosBField, clrfile, awbset.aRegionSet, False, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)

        End If

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds sos_grid, sosanom_grid and sos_anom_combined_grid for every masked pixel. For each
    ''' dekad it calls CalcWRSIfor1Pixel_forSOScalc, applies the chosen start test, and may restart
    ''' a failed crop. It then fixes the start against climatology. Returns True after the loop and
    ''' the optional save and display.
    ''' </summary>
    Public Function CalcSOS(ByVal year As Integer, ByRef awbset As WaterBalanceGridDataSet, Optional SaveOutput As Boolean = True, Optional outdir As String = "", Optional outfileprefix As String = "") As Boolean

        Dim thisEndDekad As DekDate = DateFunctions.EK2YMK(awbset.lastCurrentPPT_dekad, awbset.lastCurrentPPT_year)
        Dim compEndDekad As DekDate

        Dim localWRSIValue As Integer
        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim aheader As gisfunctions.gisTypes.BilHeader = GetHeaderFromRegionSet(aRegionSet)

        ' re-initializes the WB set in case that it was calculated over several decades
        ' e.g. SOS after rain up to Dek-20 then after Dek-21, needs to be re-calculated.
        InitializeWBset(awbset, awbset.aRegionSet)

        ' 60 marks "no SOS yet" in sos_grid, and 150 marks an early or undetermined start in
        ' sosanom_grid. Later steps compare against both values.
        Dim defaultRestartSOSvalue As Byte = 60
        Dim defaultRestartSOSanomvalue As Byte = 150

        Dim restartThreshold As Boolean = False
        Dim validStartOfSeason As Boolean = False
        Dim annualPrecip As Boolean = False

        ' Every pixel first gets 60 or 0 (masked out), and the wilting dekads are cleared, so
        ' earlier runs leave no trace.
        For i As Integer = 0 To awbset.ppt_cube.GetUpperBound(0)
            awbset.wilting1_grid(i) = 0
            awbset.wilting2_grid(i) = 0
            If awbset.mask_grid(i) = 0 Then
                awbset.sos_grid(i) = 0
            Else
                awbset.sos_grid(i) = defaultRestartSOSvalue
            End If
        Next

        Dim endDate As DekDate
        Dim season As Integer
        If aRegionSet.finalDekad < aRegionSet.initialDekad Then
            season = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
        Else
            ' +18 else missed some dekads before the growing season 
            'since the start of season in sub-sahelian West Africa can be as early as Dekad 8-9 
            season = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
        End If

        Dim adekad As DekDate
        Dim aSeasonEndDek As DekDate = DateFunctions.EK2YMK(aRegionSet.initialDekad, year)
        Dim aStartDek As DekDate = DateFunctions.SubtractDekads(aSeasonEndDek, 6)
        endDate = DateFunctions.AddDekads(aStartDek, season)

        Dim dekad As Integer

        For i As Integer = 0 To awbset.ppt_cube.GetUpperBound(0)
            If awbset.mask_grid(i) = 1 Then
                ' Stops two before the last index because the rain test reads k+1 and k+2.
                For k As Integer = 0 To awbset.ppt_cube.GetUpperBound(1) - 2
                    adekad = DateFunctions.AddDekads(aStartDek, k)
                    dekad = DateFunctions.YMK2EK(adekad)

                    ' Called for each pixel and dekad before the tests below. The restart block
                    ' then reads wrsi_grid, swi_grid and percentSeason_grid for the pixel.
                    CalcWRSIfor1Pixel_forSOScalc(i, adekad, awbset, aSeasonEndDek)

                    If UserModelSettings.SOScalcSet.calcsUseRainThreshold Then
                        'checking rain threshold (valid start of season when there are contiguous deks with more than 20mm and more than 40mm
                        If (awbset.pptIsAnnual(k) And awbset.pptIsAnnual(k + 1) And awbset.pptIsAnnual(k + 2)) Then
                            ' Example with Dekad1Threshold 25 and Dekad2plus3Threshold 20: rain of
                            ' 30, 8 and 15 passes, since 30 ≥ 25 and 8+15 = 23 ≥ 20. Rain of 30, 5
                            ' and 10 fails.
                            If awbset.ppt_cube(i, k) >= UserModelSettings.SOScalcSet.Dekad1Threshold And (awbset.ppt_cube(i, k + 1) + awbset.ppt_cube(i, k + 2)) >= UserModelSettings.SOScalcSet.Dekad2plus3Threshold Then
                                restartThreshold = True
                            Else
                                restartThreshold = False
                            End If
                        Else
                            restartThreshold = False
                        End If
                        ' Near the end of available data, where k+1 or k+2 is not yet annual rain,
                        ' a start is still accepted if this dekad is the last current one or the
                        ' one before it and meets the first-dekad threshold alone.
                        If Not restartThreshold AndAlso k <= awbset.pptIsAnnual.GetUpperBound(0) AndAlso awbset.pptIsAnnual(k) Then
                            compEndDekad = thisEndDekad
                            ' localWRSIValue is reused here to hold a dekad difference: 0 or 1
                            ' means adekad is the current dekad or the one just before.
                            localWRSIValue = DateFunctions.Subtract2Dekads(compEndDekad, adekad)
                            If localWRSIValue >= 0 AndAlso localWRSIValue < 2 AndAlso awbset.ppt_cube(i, k) >= UserModelSettings.SOScalcSet.Dekad1Threshold Then
                                restartThreshold = True
                            End If
                        End If
                    Else
                        restartThreshold = False
                        If UserModelSettings.SOScalcSet.calcsUseSWIthreshold Or UserModelSettings.SOScalcSet.calcsUseTop15cmSoilMoisturethreshold Then
                            annualPrecip = True
                            ' The soil-moisture start test runs only when every dekad from 1
                            ' through k is flagged as annual rain.
                            For forbiddendekad As Integer = 1 To k
                                If Not pptIsAnnual(forbiddendekad) Then annualPrecip = False
                            Next
                            If annualPrecip Then
                                'checking for threshold in SWI or top15cmSoilMoisture
                                If UserModelSettings.SOScalcSet.calcsUseSWIthreshold Then
                                    If awbset.swi_grid(i) >= UserModelSettings.SOScalcSet.SoilMoistureThreshold Then
                                        validStartOfSeason = True
                                    Else
                                        validStartOfSeason = False
                                    End If
                                ElseIf UserModelSettings.SOScalcSet.calcsUseTop15cmSoilMoisturethreshold Then
                                    If awbset.top15cm_swat_grid(i) >= UserModelSettings.SOScalcSet.SoilMoistureThreshold Then
                                        validStartOfSeason = True
                                    Else
                                        validStartOfSeason = False
                                    End If
                                End If
                                If validStartOfSeason Then
                                    If UserModelSettings.SOScalcSet.UseDesiredPlantingDekadOnly_IfValid Then
                                        ' In this mode a valid soil-moisture start counts only
                                        ' when currentDekad equals the desired planting dekad.
                                        If currentDekad = UserModelSettings.SOScalcSet.DesiredPlantingDekad Then
                                            restartThreshold = True
                                        Else
                                            restartThreshold = False
                                        End If
                                    ElseIf UserModelSettings.SOScalcSet.UseNearestToDesiredPracticalPlantingDekad Then
                                        'special conversion from x001 notation to x001 to x036 in order to make dates still comparable
                                        Dim tempCurrentDekad As Integer
                                        Dim tempDesiredPlantingDekad As Integer
                                        ' Dekads before the region's initial dekad get 36 added so
                                        ' a season that crosses the year end keeps its order. For
                                        ' example, with initial 30, current 2 becomes 38, which is
                                        ' at or after a desired 34.
                                        If currentDekad < UserModelSettings.UserRegionSet.initialDekad Then tempCurrentDekad = currentDekad + 36 Else tempCurrentDekad = currentDekad
                                        If UserModelSettings.SOScalcSet.DesiredPlantingDekad < UserModelSettings.UserRegionSet.initialDekad Then tempDesiredPlantingDekad = UserModelSettings.SOScalcSet.DesiredPlantingDekad + 36 Else tempDesiredPlantingDekad = UserModelSettings.SOScalcSet.DesiredPlantingDekad
                                        If tempCurrentDekad >= tempDesiredPlantingDekad Then
                                            restartThreshold = True
                                        Else
                                            restartThreshold = False
                                        End If
                                    Else
                                        restartThreshold = True
                                    End If
                                Else
                                    restartThreshold = False
                                End If
                            End If
                        End If
                    End If

                    ' Restart and wilting checks begin only at k = 6, the region's initial dekad,
                    ' and only once a pixel already has a start.
                    If k >= 6 Then
                        If awbset.sos_grid(i) <> defaultRestartSOSvalue Then
                            If UserModelSettings.SOScalcSet.useWRSIthresholdInsteadofSWIthresholdToRestart Then
                                If awbset.wrsi_grid(i) <= UserModelSettings.SOScalcSet.restartThresholdWithWRSI Then
                                    ' The first low-index dekad goes to wilting1_grid and the
                                    ' second to wilting2_grid. Later ones are not recorded.
                                    If awbset.wilting1_grid(i) <> 0 Then
                                        If awbset.wilting2_grid(i) = 0 Then awbset.wilting2_grid(i) = dekad
                                    Else
                                        awbset.wilting1_grid(i) = dekad
                                    End If
                                    If UserModelSettings.SOScalcSet.RestartCropWhenFailed Then
                                        If awbset.percentSeason_grid(i) <= UserModelSettings.SOScalcSet.CropCanStillRestartWithinPctLGPthreshold Then
                                            'don't try crop unless it is early in the season..may want a parameter for this in the config settings
                                            resetWB_gridExceptSoilWaterfor1Pixel(awbset, i)
                                            awbset.sos_grid(i) = defaultRestartSOSvalue
                                        End If
                                    End If
                                End If
                            Else
                                'OLD METHOD OF RESTARTING USED SWI THRESHOLD INSTEAD OF WRSI
                                If awbset.swi_grid(i) <= UserModelSettings.SOScalcSet.restartThresholdWithSWI Then
                                    If awbset.wilting1_grid(i) <> 0 Then
                                        If awbset.wilting2_grid(i) = 0 Then awbset.wilting2_grid(i) = dekad
                                    Else
                                        awbset.wilting1_grid(i) = dekad
                                    End If
                                    If UserModelSettings.SOScalcSet.RestartCropWhenFailed Then
                                        If awbset.percentSeason_grid(i) <= UserModelSettings.SOScalcSet.CropCanStillRestartWithinPctLGPthreshold Then
                                            'don't try crop unless it is early in the season..may want a parameter for this in the config settings
                                            resetWB_gridExceptSoilWaterfor1Pixel(awbset, i)
                                            awbset.sos_grid(i) = defaultRestartSOSvalue
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    Dim climDekad As DekDate = Nothing
                    ' With no climatological start (60 or 0), climDekad stays Nothing. Its Year is
                    ' 0, so the anomaly below is 0.
                    If awbset.sosclim_grid(i) = 60 Or awbset.sosclim_grid(i) = 0 Then
                        dekad = 1
                    Else
                        Dim thisYear As Integer = year
                        ' For a season crossing the year end, climatological dekads below the
                        ' initial dekad belong to the next year. For example, with initial 30 and
                        ' final 10, a climatology of 3 maps to dekad 3 of year+1.
                        If aRegionSet.initialDekad > aRegionSet.finalDekad Then
                            If awbset.sosclim_grid(i) < aRegionSet.initialDekad Then
                                thisYear = year + 1
                            Else
                                thisYear = year
                            End If
                        End If
                        climDekad = DateFunctions.EK2YMK(awbset.sosclim_grid(i), thisYear)
                        dekad = DateFunctions.Subtract2Dekads(climDekad, aStartDek)
                    End If

                    Dim anomDekad As Integer
                    If climDekad.Year = 0 Then
                        anomDekad = 0
                    Else
                        ' Positive when this dekad is later than the climatological start,
                        ' negative when earlier.
                        anomDekad = DateFunctions.Subtract2Dekads(adekad, climDekad)
                    End If
                    If restartThreshold Then
                        'original test for all methods to take the first contiguous set of dekads above threshold (this is all that is needed for
                        'when UserModelSettings.SOScalcSet.IgnoreClimatology is set To TRUE in configuration.xml
                        If k >= 6 Then
                            If UserModelSettings.SOScalcSet.IgnoreClimatology Then
                                If awbset.sos_grid(i) = defaultRestartSOSvalue Then
                                    ' Turns cube index k back into dekad-of-year. For example,
                                    ' initialDekad 10 and k 8 give 12. With Go_Beyond_Dek36 on,
                                    ' values above 36 are kept instead of wrapped.
                                    awbset.sos_grid(i) = k + aRegionSet.initialDekad - 6
                                    If Not UserModelSettings.SOScalcSet.Go_Beyond_Dek36 Then
                                        If awbset.sos_grid(i) > 36 Then
                                            awbset.sos_grid(i) -= 36
                                        End If
                                    End If

                                    awbset.sosanom_grid(i) = 100
                                End If
                            Else
                                'test for when the UserModelSettings.SOScalcSet.IgnoreClimatology is set TO FALSE and a threshold exists like 3 maximum dekads early and late compared to climatology
                                If (k >= dekad - UserModelSettings.SOScalcSet.maxDeksEarly And k <= dekad + UserModelSettings.SOScalcSet.maxDeksLate) Then
                                    If awbset.sos_grid(i) = defaultRestartSOSvalue Then
                                        awbset.sos_grid(i) = k + aRegionSet.initialDekad - 6
                                        If Not UserModelSettings.SOScalcSet.Go_Beyond_Dek36 Then
                                            If awbset.sos_grid(i) > 36 Then
                                                awbset.sos_grid(i) -= 36
                                            End If
                                        End If

                                        If awbset.sosanom_grid(i) = 60 Then
                                            awbset.sosanom_grid(i) = 100
                                        Else
                                            ' The anomaly is centred on 100. A start two dekads
                                            ' later than climatology gives 98, and one dekad
                                            ' earlier gives 101.
                                            awbset.sosanom_grid(i) = 100 - anomDekad
                                        End If
                                    End If
                                Else
                                    ' Outside the window, an early dekad writes the 150 marker. A
                                    ' late one writes 100 - anomDekad - 1, one below the in-window
                                    ' formula. This value is rewritten on later dekads.
                                    If anomDekad < 0 Then
                                        awbset.sosanom_grid(i) = defaultRestartSOSanomvalue
                                    ElseIf anomDekad >= 0 Then
                                        awbset.sosanom_grid(i) = 100 - anomDekad - 1
                                    End If
                                End If
                            End If
                        End If
                    Else
                        Dim theCurrentDekad As DekDate = DateFunctions.EK2YMK(awbset.lastCurrentPPT_dekad, awbset.lastCurrentPPT_year)
                        ' With no start found, an anomaly is written only at the last dekad of
                        ' current rainfall and only when none is set yet.
                        If awbset.sosanom_grid(i) = 0 AndAlso DateFunctions.Subtract2Dekads(theCurrentDekad, adekad) = 0 Then
                            If anomDekad < 0 Then
                                awbset.sosanom_grid(i) = defaultRestartSOSanomvalue
                            ElseIf anomDekad >= 0 Then
                                awbset.sosanom_grid(i) = 100 - anomDekad - 1
                            End If
                        End If
                    End If
                Next

                ' Pixels whose season is less complete than the accepted percentage lose their
                ' start and get the 150 anomaly marker.
                If UserModelSettings.SOScalcSet.ExcludeIncompleteAreasFromSOS Then
                    If awbset.percentSeason_grid(i) < UserModelSettings.SOScalcSet.AcceptablePercentOfTotalSeasonalGrowth Then
                        awbset.sos_grid(i) = defaultRestartSOSvalue
                        awbset.sosanom_grid(i) = defaultRestartSOSanomvalue
                    End If
                End If

                If UserModelSettings.SOScalcSet.Go_Beyond_Dek36 Then
                    ' With Go_Beyond_Dek36 on, 0 becomes 255 for pixels inside the mask.
                    If awbset.sos_grid(i) = 0 Then awbset.sos_grid(i) = 255
                End If

                ' No start and no climatology gives no anomaly.
                If awbset.sos_grid(i) = defaultRestartSOSvalue And awbset.sosclim_grid(i) = 0 Then
                    awbset.sosanom_grid(i) = 0
                End If
                ' In desired-planting-only mode with a soil-moisture test, pixels left at 60
                ' become 0.
                If (UserModelSettings.SOScalcSet.calcsUseSWIthreshold Or UserModelSettings.SOScalcSet.calcsUseTop15cmSoilMoisturethreshold) And UserModelSettings.SOScalcSet.UseDesiredPlantingDekadOnly_IfValid Then
                    If awbset.sos_grid(i) = defaultRestartSOSvalue Then
                        awbset.sos_grid(i) = 0
                    End If
                End If

                ' The combined grid holds the anomaly when no start was found and the anomaly is
                ' below 100. Otherwise it holds the SOS dekad. Both kinds of value share one layer
                ' for display with the combo colour table.
                If awbset.sos_grid(i) = defaultRestartSOSvalue And awbset.sosanom_grid(i) < 100 Then
                    awbset.sos_anom_combined_grid(i) = awbset.sosanom_grid(i)
                Else
                    awbset.sos_anom_combined_grid(i) = awbset.sos_grid(i)
                End If

            End If
        Next

        'messy code, but the point is..if you save or not save grids and display grids.
        If SaveOutput Then
            If outdir = vbNullString Then outdir = Settings4Outputs.OutputFolder
            If Not outdir.EndsWith("\") Then outdir &= "\"
            Dim aRegHeader As gisfunctions.gisTypes.BilHeader = GetHeaderFromRegionSet(awbset.aRegionSet)
            ' The file name is outdir + prefix + "sos_" + year + ".bil".
            Dim sosBField As String = outdir & outfileprefix & "sos_" & year & ".bil"
            gisfunctions.MapIO.writeArrayToBilFile(sosBField, awbset.sos_grid, aRegHeader)

            ' Now for the single-result colortable determination:
            Dim clrfile As String = awbset.aRegionSet.defaultSOSclr

            Dim aDisplay As New frmSpatialDataViewer
            Dim bDisplay As New frmSpatialDataViewer

            ' New method to display graphics!
            GraphicFuncsFree.DisplayFreeMapGraphic(aDisplay, sosBField, clrfile, awbset.aRegionSet, False, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)
            ' The combined grid is written and shown only when a file named ShowAllMenus exists in
            ' the settings directory.
            If IO.File.Exists(ProgramSettingsFilesDirectory & "ShowAllMenus") Then
                Dim sosAnomBField As String = outdir & outfileprefix & "sosanom_combo_" & year & ".bil"
                gisfunctions.MapIO.writeArrayToBilFile(sosAnomBField, awbset.sos_anom_combined_grid, aRegHeader)
                ' The combo colour file sits next to the SOS table with "_ANO_COMBO.CLR" added to
                ' its base name. It is displayed only if that file exists.
                Dim sosAnomCombocolorfile As String = IO.Path.GetDirectoryName(clrfile) & "\" & IO.Path.GetFileNameWithoutExtension(clrfile) & "_ANO_COMBO.CLR"
                If IO.File.Exists(sosAnomCombocolorfile) Then
                    GraphicFuncsFree.DisplayFreeMapGraphic(bDisplay, sosAnomBField, sosAnomCombocolorfile, awbset.aRegionSet, False, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)
                End If
            End If
        End If

        ' Always reached after the pixel loop, so the caller cannot tell from this return whether
        ' any start was found.
        Return True
    End Function

End Module
