' Runs a one-pixel, one-time-step soil water bucket model through a crop season and turns it into
' a water requirement satisfaction index (WRSI) plus status codes. There is one pentad variant
' used during start-of-season processing, and dekad and pentad variants for the WRSI run itself.
' Each routine reads rainfall and potential ET for pixel k from ppt_cube and pet_cube at an offset
' from the run's start date. It asks GeoCLIMv1.WRSI for the season fraction, crop coefficient and
' root function, and updates the per-pixel grids of the passed WaterBalanceGridDataSet. Soil water
' (swat_grid) and the running requirement and actual ET sums (swr_grid, set_grid) carry over
' between calls, so each call continues from the state the previous step left and steps must
' arrive in date order. After the balance, every routine may overwrite wrsi_grid with codes above
' 100 (253, 254, 255) for pixels whose season is absent or not yet started.
Option Strict Off
Option Explicit On

Partial Module WRSI

    ''' <summary>
    ''' Pentad water balance used while season starts are being worked out: it updates soil water,
    ''' the cumulative requirement and actual ET, and WRSI, but keeps no stage totals, single-step
    ''' index or permanent-wilting state.
    ''' </summary>
    Public Sub CalcWRSIfor1Pixel_forSOScalc_Pentad(ByVal k As Integer, ByVal apentad As PentadDate, ByRef wbset As WaterBalanceGridDataSet, ByVal startPentad As PentadDate)

        Dim k_m, percentSeason, lgpRootFunction, soilwatTop15cm As Single
        Dim thisYear As Integer
        Dim t, pet1, swatTemp As Single
        Dim swrTemp As Double
        Dim et1, cropc1ET, cropc2ET As Single
        Dim Surplus, Deficit As Double
        Dim calcingPastYear As Boolean
        Dim Sos_ek As Integer

        Dim lastday_HumanReadableFromat As Integer

        ' The region's initial dekad, turned into a dekad date in year 2000, then a pentad date,
        ' then a pentad number; it is compared below with sosclim_grid to choose the year of the
        ' climatological start.
        lastday_HumanReadableFromat = DateFunctions.YMP2PT(DateFunctions.Dekad2Pentad(DateFunctions.EK2YMK(wbset.aRegionSet.initialDekad, 2000)))


        Dim UserSetting_Perm_IsEnabled As Boolean = True 'allow execution

        calcingPastYear = False

        ' Cube column for this pentad is the step count from startPentad plus 12, so apentad equal
        ' to startPentad reads column 12 and columns below 12 come before the start.
        Dim iPentad As Integer = DateFunctions.Subtract2Pentads(apentad, startPentad) + 12

        pet1 = wbset.pet_cube(k, iPentad)

        ' A negative rainfall or PET value zeroes the pixel's length of growing period, water
        ' holding capacity and mask, which makes the next check fail so no balance is run for it.
        If wbset.ppt_cube(k, iPentad) < 0 Or wbset.pet_cube(k, iPentad) < 0 Then
            wbset.lgp_grid(k) = 0
            wbset.whc_grid(k) = 0
            wbset.mask_grid(k) = 0
        End If


        ' The balance needs a positive season length, a positive holding capacity (swi_grid
        ' divides by whc_grid below) and positive PET.
        If wbset.lgp_grid(k) > 0 And wbset.whc_grid(k) > 0 And pet1 > 0 Then

            'current year calculations

            Sos_ek = CInt(wbset.sos_grid(k))

            '-----------------------
            '  get % of Season Full
            '-----------------------

            percentSeason = GeoCLIMv1.WRSI.percentSeasonFull_Pentad(Sos_ek, startPentad, wbset.lgp_grid(k), wbset, apentad)

            ' The raw fraction goes to fracseason_grid; -1, -2 and -3 are non-season codes, while
            ' values of 0 and above are treated as in-season.
            wbset.fracseason_grid(k) = percentSeason
            Dim fracseason As Single
            ' Scaled copy for percentSeason_grid: codes -1 and -2 become 210 and -3 becomes 200;
            ' anything else is the fraction times 100 floored at 0, so 0.37 is stored as 37.
            If percentSeason = -1 Then
                fracseason = 210
            ElseIf percentSeason = -2 Then
                fracseason = 210
            ElseIf percentSeason = -3 Then
                fracseason = 200
            Else
                fracseason = percentSeason * 100
                If fracseason < 0 Then fracseason = 0
            End If

            ' A fraction of exactly 0 is stored as 1 rather than 0.
            If percentSeason = 0 Then fracseason = 1 'for WR bug

            wbset.percentSeason_grid(k) = fracseason

            ' Codes -2 and -3 fail this test and leave all soil water state untouched. -1 and
            ' every value above it run the balance, but only values of 0 and above update WRSI
            ' below.
            If percentSeason >= -1 Then ' they have a valid season


                ' Crop coefficient and root function both depend on the season fraction; k_m
                ' scales PET into the step's crop water requirement, pet1 * k_m, used throughout.
                k_m = GeoCLIMv1.WRSI.kcfactor(percentSeason)
                lgpRootFunction = GeoCLIMv1.WRSI.rootfunction(percentSeason)

                soilwatTop15cm = wbset.whc_grid(k)
                ' Threshold below which ET is throttled: holding capacity times root function
                ' times crop_kp. Example: whc 100, root function 0.5 and crop_kp 0.5 give 25 mm.
                cropc1ET = wbset.whc_grid(k) * lgpRootFunction * crop_kp

                ' Water available this step is the carried soil water plus this step's rainfall.
                swatTemp = wbset.swat_grid(k) + wbset.ppt_cube(k, iPentad) 'precip mm/pentad, (mm/dekad/3)

                'START WATER BALANCE

                If swatTemp >= cropc1ET Then ' the soilH2O is greater than h/o crop 1 , et1 is given all it needs.

                    ' Enough water: the first ET estimate takes the full requirement, capped by
                    ' the water present, and the water left after it decides the second estimate.
                    et1 = pet1 * k_m

                    If (et1 > swatTemp) Then et1 = swatTemp
                    swatTemp = swatTemp - et1

                    ' The second estimate takes the full requirement again if the remainder is
                    ' still at or above the threshold. It is scaled by remainder over threshold if
                    ' the remainder dropped below, and is zero if nothing is left.
                    If swatTemp >= cropc1ET Then
                        cropc2ET = (pet1 * k_m)
                        If (cropc2ET > swatTemp) Then cropc2ET = swatTemp
                    Else

                        If swatTemp < cropc1ET And swatTemp > 0 Then
                            cropc2ET = ((swatTemp / cropc1ET) * pet1) * k_m
                            If (cropc2ET > swatTemp) Then cropc2ET = swatTemp
                        Else
                            cropc2ET = 0
                        End If

                    End If


                Else

                    ' Short of the threshold, ET falls linearly with water. Example: threshold 25,
                    ' carried 10 mm plus rain 10 mm, PET 5 and k_m 1 give et1 = 20/25 * 5 = 4,
                    ' leaving 16, so the second estimate is 16/25 * 5 = 3.2.
                    et1 = ((swatTemp / cropc1ET) * pet1) * k_m

                    If (et1 > swatTemp) Then et1 = swatTemp 'no ET > swatTemp
                    swatTemp = swatTemp - et1

                    If swatTemp > 0 Then

                        cropc2ET = ((swatTemp / cropc1ET) * pet1) * k_m
                        If (cropc2ET > swatTemp) Then
                            cropc2ET = swatTemp
                        End If

                    Else
                        cropc2ET = 0
                    End If

                End If


                'At this point, we have all the calculated ET for the pixel. What follows, is that we apply the skewing.

                et1 = (crop_c1 * et1) + (crop_c2 * cropc2ET)


                ' The blended ET (crop_c1 times the first estimate plus crop_c2 times the second)
                ' is removed from the original water, not from the reduced swatTemp. With weights
                ' 0.5 and 0.5 the example gives et1 = 3.6 and 10 + 10 - 3.6 = 16.4 mm.
                swatTemp = wbset.swat_grid(k) + wbset.ppt_cube(k, iPentad) - et1 ' this is an 15cm Dekad area
                Surplus = 0 'SURPLUS WATER
                ' Water above the holding capacity is counted as surplus and the store is capped
                ' at capacity; a negative result is floored at 0.
                If (swatTemp > soilwatTop15cm) Then
                    Surplus = swatTemp - soilwatTop15cm
                    swatTemp = soilwatTop15cm
                ElseIf swatTemp < 0 Then
                    swatTemp = 0
                End If


                ' Only in-season steps (fraction 0 or more) write the capped water back and grow
                ' the cumulative sums. Fractions from -1 up to below 0 take the plain bucket
                ' branch further down.
                If (percentSeason >= 0) Then

                    wbset.swat_grid(k) = swatTemp
                    ' Soil water index as a percentage of holding capacity; 16.4 mm of a 100 mm
                    ' capacity gives 16.4.
                    wbset.swi_grid(k) = 100 * wbset.swat_grid(k) / wbset.whc_grid(k) ' this needs to be carried for the next dekad
                    ' The cumulative requirement grows by pet1 * k_m and the cumulative actual ET
                    ' by the blended et1; these two sums are the only inputs to WRSI.
                    swrTemp = wbset.swr_grid(k) + (pet1 * k_m)
                    '------------
                    'Modified:28.08.2003
                    '-------------
                    Dim set_g As Double
                    set_g = (wbset.set_grid(k) + et1)
                    wbset.swr_grid(k) = swrTemp
                    wbset.set_grid(k) = set_g
                    ' Stored as 15 percent of the step's end soil water plus its ET.
                    wbset.top15cm_swat_grid(k) = (wbset.swat_grid(k) + et1) * 15 / 100

                    '---------------------------
                    'WRSI CALCULATING

                    If (swrTemp <= 1 Or swrTemp > 10000 Or set_g > 10000) Then
                    Else

                        ' WRSI is the percentage of the cumulative requirement met, capped at 100:
                        ' 150 mm actual against 200 mm required gives 75. While the requirement is
                        ' 1 mm or less, or either sum passes 10000, wrsi_grid keeps its previous
                        ' value.
                        If set_g > swrTemp Then
                            wbset.wrsi_grid(k) = 100
                        Else
                            ' CByte rounds to the nearest whole number, so 74.6 is stored as 75.
                            wbset.wrsi_grid(k) = CByte(100.0# * set_g / swrTemp)
                        End If

                    End If

                    ' Negative when the blended ET falls short of this step's requirement.
                    Deficit = et1 - (pet1 * k_m) 'WATER DEFICIT

                Else

                    ' Pre-season bucket: rainfall minus the full requirement, with no root
                    ' throttling, then clamped to 0..whc. The sums are reset so accumulation
                    ' begins from 0 when the fraction reaches 0.
                    wbset.swat_grid(k) = wbset.swat_grid(k) + wbset.ppt_cube(k, iPentad) - (wbset.pet_cube(k, iPentad) * k_m)
                    wbset.swr_grid(k) = 0
                    wbset.set_grid(k) = 0

                    If (wbset.swat_grid(k) > wbset.whc_grid(k)) Then
                        wbset.swat_grid(k) = (wbset.whc_grid(k))
                    ElseIf (wbset.swat_grid(k) < 0) Then
                        wbset.swat_grid(k) = 0
                    End If

                    wbset.swi_grid(k) = 100 * wbset.swat_grid(k) / wbset.whc_grid(k)
                    ' The pre-season top-layer value uses the full requirement in place of actual
                    ' ET.
                    wbset.top15cm_swat_grid(k) = (wbset.swat_grid(k) + (wbset.pet_cube(k, iPentad) * k_m)) * 15 / 100

                End If

            End If

        End If

        'End of Init Season ELSE

        'The following block of code is executed regardless of whether the current pentad is in the init
        'Season.
        Dim last_dekad As Integer
        ' Pentad number of the run's start; a season start number below it belongs to the
        ' following year.
        last_dekad = DateFunctions.YMP2PT(startPentad)

        ' Status codes written over WRSI after the balance: 255 when sos_grid is 0, 253 when it
        ' holds 150 or 160, and 254 for a pixel still at 255 whose start date lies ahead.
        If (wbset.sos_grid(k) = 0) Then
            wbset.wrsi_grid(k) = 255 'NO CROP
        ElseIf (wbset.sos_grid(k) = 150) Or (wbset.sos_grid(k) = 160) Then
            wbset.wrsi_grid(k) = 253
        ElseIf (wbset.wrsi_grid(k) = 255) Then

            ' Example: with a run starting at pentad 60, a season start at pentad 5 is placed in
            ' startPentad.Year + 1.
            If wbset.sos_grid(k) < last_dekad Then
                thisYear = startPentad.Year + 1
            Else
                thisYear = startPentad.Year
            End If

            Dim SosDate As PentadDate

            SosDate = DateFunctions.PT2YMP(CInt(wbset.sos_grid(k)), thisYear)

            ' Negative when apentad comes before the start date, in which case the pixel is marked
            ' 254.
            Dim plantingNOW As Integer = DateFunctions.Subtract2Pentads(apentad, SosDate)
            If plantingNOW < 0 Then
                wbset.wrsi_grid(k) = 254
            End If

        End If

        ' For sos 160 the climatological start decides the outcome. Its year comes from comparing
        ' it with the region's initial pentad, and if that date is still after apentad and
        ' sosclim_grid is neither 160 nor 0, the 253 set above becomes 254.
        If wbset.sos_grid(k) = 160 Then

            If wbset.sosclim_grid(k) < lastday_HumanReadableFromat Then
                thisYear = startPentad.Year + 1
            Else
                thisYear = startPentad.Year
            End If

            Dim SosDate As PentadDate

            SosDate = DateFunctions.PT2YMP(wbset.sosclim_grid(k), thisYear)

            Dim plantingNOW As Integer = DateFunctions.Subtract2Pentads(apentad, SosDate)
            If plantingNOW < 0 Then
                If wbset.sosclim_grid(k) <> 160 And wbset.sosclim_grid(k) <> 0 Then
                    wbset.wrsi_grid(k) = 254
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Dekad water balance for the WRSI run. Besides the shared balance it records the single-step
    ''' requirement, ET and index, surplus and deficit totals and maxima overall and per growth
    ''' stage, an optional photosensitivity adjustment, and permanent wilting.
    ''' </summary>
    Public Sub CalcWRSIfor1Pixel_forWRSIcalc_Dekad(ByVal k As Integer, ByVal adekad As DekDate, ByRef wbset As WaterBalanceGridDataSet, ByVal startDekad As DekDate)


        Dim k_m, percentSeason, lgpRootFunction, soilwatTop15cm As Single
        Dim thisYear As Integer
        Dim t, pet1, swatTemp As Single
        Dim swrTemp As Double
        Dim et1, cropc1ET, cropc2ET As Single
        Dim Surplus, Deficit As Double
        Dim calcingPastYear As Boolean

        Dim UserSetting_Perm_IsEnabled As Boolean = True

        ' When permanent wilting is enabled, a pixel already flagged in IsPermWilted_grid skips
        ' the whole routine, including the status codes, so its grids stay as they were when it
        ' wilted.
        If UserModelSettings.PW_EnablePermanentWilting Then
            If wbset.IsPermWilted_grid(k) = 0 Then
                UserSetting_Perm_IsEnabled = True
            Else
                UserSetting_Perm_IsEnabled = False
            End If
        Else
            UserSetting_Perm_IsEnabled = True 'allow execution
        End If

        If UserSetting_Perm_IsEnabled = True Then


            calcingPastYear = False

            ' Cube column is the dekads since startDekad plus 6, so adekad equal to startDekad
            ' reads column 6.
            Dim iDekad As Integer = DateFunctions.Subtract2Dekads(adekad, startDekad) + 6
            Dim start_index As Integer = iDekad


            pet1 = wbset.pet_cube(k, iDekad)

            ' Negative inputs zero lgp, whc and mask, which excludes the pixel from the balance
            ' below.
            If wbset.ppt_cube(k, iDekad) < 0 Or wbset.pet_cube(k, iDekad) < 0 Then
                wbset.lgp_grid(k) = 0
                wbset.whc_grid(k) = 0
                wbset.mask_grid(k) = 0
            End If

            ' Besides positive lgp, whc and PET, the pixel needs sos other than 0 and 60 and
            ' non-negative rain; those sos values are handled only in the status block at the end.
            If wbset.lgp_grid(k) > 0 And wbset.whc_grid(k) > 0 And pet1 > 0 And wbset.sos_grid(k) <> 0 And wbset.ppt_cube(k, iDekad) >= 0 And wbset.sos_grid(k) <> 60 Then

                'current year calculations

                Dim Sos_ek, Sos_ek_time, pgs As Integer
                Sos_ek = wbset.sos_grid(k)

                pgs = wbset.lgp_grid(k)
                ' Season fraction for this dekad, stored raw in fracseason_grid and encoded for
                ' percentSeason_grid as in the pentad routines.
                percentSeason = GeoCLIMv1.WRSI.percentSeason(Sos_ek, startDekad, wbset.lgp_grid(k), wbset, adekad)

                wbset.fracseason_grid(k) = percentSeason

                '-----------------------
                '  get % of Season Full
                '-----------------------


                Dim fracseason As Single
                ' -1 and -2 map to 210, -3 to 200, anything else to the fraction times 100 floored
                ' at 0, with an exact 0 stored as 1.
                If percentSeason = -1 Then
                    fracseason = 210
                ElseIf percentSeason = -2 Then
                    fracseason = 210
                ElseIf percentSeason = -3 Then
                    fracseason = 200
                Else
                    fracseason = percentSeason * 100
                    If fracseason < 0 Then fracseason = 0
                End If

                If percentSeason = 0 Then fracseason = 1 'for WR bug

                wbset.percentSeason_grid(k) = fracseason

                ' Codes -2 and -3 skip both the balance and the permanent wilting test.
                If percentSeason >= -1 Then ' they have a valid season


                    k_m = GeoCLIMv1.WRSI.kcfactor(percentSeason)
                    lgpRootFunction = GeoCLIMv1.WRSI.rootfunction(percentSeason)

                    soilwatTop15cm = wbset.whc_grid(k)
                    ' Throttle threshold: holding capacity times root function times crop_kp.
                    cropc1ET = wbset.whc_grid(k) * lgpRootFunction * crop_kp

                    swatTemp = wbset.swat_grid(k) + wbset.ppt_cube(k, iDekad) 'precip mm/dekad/3

                    'START WATER BALANCE

                    If swatTemp >= cropc1ET Then ' the soil H2O is greater than h/o crop 1 , et1 is given all it needs.

                        ' Same two-estimate ET as the pentad routines: the full requirement capped
                        ' by water when at or above the threshold.
                        et1 = pet1 * k_m

                        If (et1 > swatTemp) Then et1 = swatTemp
                        swatTemp = swatTemp - et1

                        If swatTemp >= cropc1ET Then
                            cropc2ET = (pet1 * k_m)
                            If (cropc2ET > swatTemp) Then cropc2ET = swatTemp
                        Else

                            If swatTemp < cropc1ET And swatTemp > 0 Then
                                cropc2ET = ((swatTemp / cropc1ET) * pet1) * k_m
                                If (cropc2ET > swatTemp) Then cropc2ET = swatTemp
                            Else
                                cropc2ET = 0
                            End If

                        End If


                    Else

                        ' Below the threshold both estimates are scaled by available water over
                        ' the threshold and capped by the water present.
                        et1 = ((swatTemp / cropc1ET) * pet1) * k_m

                        If (et1 > swatTemp) Then et1 = swatTemp 'no ET > swatTemp
                        swatTemp = swatTemp - et1

                        If swatTemp > 0 Then

                            cropc2ET = ((swatTemp / cropc1ET) * pet1) * k_m
                            If (cropc2ET > swatTemp) Then
                                cropc2ET = swatTemp
                            End If

                        Else
                            cropc2ET = 0
                        End If

                    End If


                    'At this point, we have all the calculated ET for the pixel. What follows, is that we apply the skewing.

                    et1 = (crop_c1 * et1) + (crop_c2 * cropc2ET)


                    ' Blended ET is removed from carried water plus rain; any excess over whc
                    ' becomes Surplus and negatives floor at 0.
                    swatTemp = wbset.swat_grid(k) + wbset.ppt_cube(k, iDekad) - et1 ' this is an 15cm Dekad area
                    Surplus = 0 'SURPLUS WATER
                    If (swatTemp > soilwatTop15cm) Then
                        Surplus = swatTemp - soilwatTop15cm
                        swatTemp = soilwatTop15cm
                    ElseIf swatTemp < 0 Then
                        swatTemp = 0
                    End If


                    ' In-season steps update state and all accumulators; fractions below 0 use the
                    ' bucket branch further down.
                    If (percentSeason >= 0) Then

                        wbset.swat_grid(k) = swatTemp
                        wbset.swi_grid(k) = 100 * wbset.swat_grid(k) / wbset.whc_grid(k) ' this needs to be carried for the next dekad
                        swrTemp = wbset.swr_grid(k) + (pet1 * k_m)
                        '------------
                        'Modified:28.08.2003
                        '-------------
                        Dim set_g As Double
                        set_g = (wbset.set_grid(k) + et1)
                        wbset.swr_grid(k) = swrTemp
                        wbset.set_grid(k) = set_g

                        ' This step's requirement and blended ET are kept on their own for output.
                        wbset.wr1_grid(k) = pet1 * k_m
                        wbset.et1_grid(k) = et1

                        ' Single-step index: this dekad's ET as a percentage of its requirement,
                        ' capped at 100; 3.6 of 5 mm gives 72.
                        If (et1 > pet1 * k_m) Then
                            wbset.wrsi1dek_grid(k) = 100
                        Else
                            wbset.wrsi1dek_grid(k) = CByte(100 * et1 / (pet1 * k_m))
                        End If

                        ' 15 percent of the end soil water plus this step's ET.
                        wbset.top15cm_swat_grid(k) = (wbset.swat_grid(k) + et1) * 15 / 100

                        '---------------------------
                        'WRSI CALCULATING

                        If (swrTemp <= 1 Or swrTemp > 10000 Or set_g > 10000) Then
                        Else

                            ' Cumulative WRSI: total actual ET over total requirement, capped at
                            ' 100, and left unchanged while the requirement is at most 1 or a sum
                            ' exceeds 10000.
                            If set_g > swrTemp Then
                                wbset.wrsi_grid(k) = 100
                            Else
                                wbset.wrsi_grid(k) = CByte(100.0# * set_g / swrTemp)

                                ' The photosensitive adjustment applies only when cumulative ET is
                                ' below the requirement. F2 is lgp_grid times crop_F2, and the
                                ' index is scaled by (F2 + sosanom - 100) / F2, then clamped to
                                ' 0..100. Example: F2 = 10 and sosanom 95 give a factor of 0.5, so
                                ' 80 becomes 40; sosanom 100 leaves it unchanged.
                                If photosensitive = True Then
                                    Dim F2 As Double = CSng(wbset.lgp_grid(k)) * crop_F2
                                    Dim WRSIphoto As Double
                                    WRSIphoto = (CDbl(wbset.wrsi_grid(k)) * (F2 + wbset.sosanom_grid(k) - 100)) / F2
                                    wbset.wrsiphoto_grid(k) = CByte(Math.Max((Math.Min(WRSIphoto, 100)), 0))
                                    wbset.wrsi_grid(k) = wbset.wrsiphoto_grid(k)
                                End If

                            End If

                        End If

                        ' Deficit is et1 minus the requirement, so a shortfall is negative and is
                        ' added as a positive amount to the totals below.
                        Deficit = et1 - (pet1 * k_m) 'WATER DEFICIT

                        '________________________________________________________________________

                        'ENTER SURPLUS AND DEFICITS HERE
                        If Surplus > 0 Then
                            ' Season totals and the largest single-step values of surplus and
                            ' deficit, kept per pixel across calls.
                            wbset.totalSurplusWater(k) = wbset.totalSurplusWater(k) + Surplus
                            If Surplus > wbset.maxSurplusWater(k) Then
                                wbset.maxSurplusWater(k) = Surplus
                            End If
                        End If

                        If Deficit < 0 Then
                            ' Subtracting the negative deficit adds its size: a shortfall of 1.4
                            ' mm adds 1.4 to the total.
                            wbset.totalWaterDeficit(k) = wbset.totalWaterDeficit(k) - Deficit
                            If -1# * (Deficit) > wbset.maxWaterDeficit(k) Then
                                wbset.maxWaterDeficit(k) = -1# * (Deficit)
                            End If
                        End If

                        'initial vegitative flower and ripe vars

                        If percentSeason < 0.16 Then
                            ' Stage bands by season fraction: below 0.16, 0.16 to below 0.43, 0.43
                            ' to below 0.75, and 0.75 and above. Each in-season step adds its ET,
                            ' requirement, surplus and deficit to exactly one band.
                            wbset.totalAETinitial(k) = wbset.totalAETinitial(k) + et1
                            wbset.totalWRinitial(k) = wbset.totalWRinitial(k) + (pet1 * k_m)

                            If Surplus > 0 Then
                                wbset.totalSurplusWaterInitial(k) = wbset.totalSurplusWaterInitial(k) + Surplus
                            End If
                            If Deficit < 0 Then
                                wbset.totalWaterDeficitInitial(k) = wbset.totalWaterDeficitInitial(k) - Deficit
                            End If
                        End If

                        If percentSeason >= 0.16 And percentSeason < 0.43 Then
                            wbset.totalAETveg(k) = wbset.totalAETveg(k) + et1
                            wbset.totalWRveg(k) = wbset.totalWRveg(k) + (pet1 * k_m)

                            If Surplus > 0 Then
                                wbset.totalSurplusWaterVeg(k) = wbset.totalSurplusWaterVeg(k) + Surplus
                            End If
                            If Deficit < 0 Then
                                wbset.totalWaterDeficitVeg(k) = wbset.totalWaterDeficitVeg(k) - Deficit
                            End If
                        End If

                        If percentSeason >= 0.43 And percentSeason < 0.75 Then
                            wbset.totalAETflower(k) = wbset.totalAETflower(k) + et1
                            wbset.totalWRflower(k) = wbset.totalWRflower(k) + (pet1 * k_m)

                            If Surplus > 0 Then
                                wbset.totalSurplusWaterFlower(k) = wbset.totalSurplusWaterFlower(k) + Surplus
                            End If
                            If Deficit < 0 Then
                                wbset.totalWaterDeficitFlower(k) = wbset.totalWaterDeficitFlower(k) - Deficit
                            End If
                        End If

                        If percentSeason >= 0.75 Then
                            ' The last band has no upper limit, so every fraction from 0.75 upward
                            ' is summed here.
                            wbset.totalAETripe(k) = wbset.totalAETripe(k) + et1
                            wbset.totalWRripe(k) = wbset.totalWRripe(k) + (pet1 * k_m)

                            If Surplus > 0 Then
                                wbset.totalSurplusWaterRipe(k) = wbset.totalSurplusWaterRipe(k) + Surplus
                            End If
                            If Deficit < 0 Then
                                wbset.totalWaterDeficitRipe(k) = wbset.totalWaterDeficitRipe(k) - Deficit
                            End If

                        End If

                        '________________________________________________________________________


                    Else

                        ' Pre-season bucket: rain minus full requirement, clamped to 0..whc, with
                        ' both cumulative sums reset to 0.
                        wbset.swat_grid(k) = wbset.swat_grid(k) + wbset.ppt_cube(k, iDekad) - (wbset.pet_cube(k, iDekad) * k_m)
                        wbset.swr_grid(k) = 0
                        wbset.set_grid(k) = 0

                        If (wbset.swat_grid(k) > wbset.whc_grid(k)) Then
                            wbset.swat_grid(k) = (wbset.whc_grid(k))
                        ElseIf (wbset.swat_grid(k) < 0) Then
                            wbset.swat_grid(k) = 0
                        End If

                        wbset.swi_grid(k) = 100 * wbset.swat_grid(k) / wbset.whc_grid(k)
                        wbset.top15cm_swat_grid(k) = (wbset.swat_grid(k) + (wbset.pet_cube(k, iDekad) * k_m)) * 15 / 100

                    End If

                    'end of water balance calculations
                    '__________________________________________
                    '                            Apply permanent wilting

                    If UserModelSettings.PW_EnablePermanentWilting = True And percentSeason >= 0 Then 'the check percentSeason >= 0 makes Perm Wilting start with the crop initial period

                        ' The test runs only until it first fires; afterwards the check at the top
                        ' of the routine stops all further updates for the pixel.
                        If wbset.IsPermWilted_grid(k) = 0 Then

                            ' SWI mode takes precedence if both mode flags are set. A soil water
                            ' index below the threshold flags the pixel, records the dekad number
                            ' from YMK2EK and forces WRSI to 1.
                            If UserModelSettings.PWcalcset.PermanentWiltingIsFromSWI = True Then 'SWI

                                If percentSeason >= 0 Then

                                    If (wbset.swi_grid(k) < UserModelSettings.PWcalcset.ThresholdValue) Then
                                        wbset.IsPermWilted_grid(k) = 1
                                        wbset.PermWiltDate_grid(k) = DateFunctions.YMK2EK(adekad)
                                        wbset.wrsi_grid(k) = 1
                                    End If

                                End If

                            ElseIf UserModelSettings.PWcalcset.PermanentWiltingIsFromWRSI = True Then 'WRSI

                                ' WRSI mode flags the pixel when the index drops below the
                                ' threshold but leaves wrsi_grid as it is.
                                If (wbset.wrsi_grid(k) < UserModelSettings.PWcalcset.ThresholdValue) Then
                                    wbset.IsPermWilted_grid(k) = 1
                                    wbset.PermWiltDate_grid(k) = DateFunctions.YMK2EK(adekad)
                                End If

                            End If

                        End If

                    End If

                End If

            End If

            'End of Init Season ELSE

            'The following block of code is executed regardless of whether the current dekad is in the init
            'Season.

            If (wbset.sos_grid(k) = 0) Then
                ' Status codes: 255 with no start. For sos 50 or 60 the climatological start gives
                ' 254 while it is still after CurrentDekad and 253 once it is reached; sosclim 60
                ' gives 253 directly.
                wbset.wrsi_grid(k) = 255 'NO CROP
            ElseIf (wbset.sos_grid(k) = 50 Or wbset.sos_grid(k) = 60) Then
                If wbset.sosclim_grid(k) <> 60 Then
                    ' A climatological start before the region's initial dekad belongs to the next
                    ' year; initial dekad 28 and sosclim 3 use startDekad.Year + 1.
                    If wbset.sosclim_grid(k) < wbset.aRegionSet.initialDekad Then
                        thisYear = startDekad.Year + 1
                    Else
                        thisYear = startDekad.Year
                    End If

                    Dim SosDate As DekDate
                    SosDate = DateFunctions.EK2YMK(wbset.sosclim_grid(k), thisYear)

                    ' The argument order is the reverse of the later check, so a positive value
                    ' means the climatological start comes after wbset.CurrentDekad, which is used
                    ' here instead of adekad.
                    Dim plantingNOW As Integer = DateFunctions.Subtract2Dekads(SosDate, wbset.CurrentDekad)
                    If plantingNOW > 0 Then
                        wbset.wrsi_grid(k) = 254
                    Else
                        wbset.wrsi_grid(k) = 253
                    End If
                Else
                    wbset.wrsi_grid(k) = 253 'avoiding processing new season when sosclim_grid(k) = 60
                End If

            ElseIf (wbset.wrsi_grid(k) = 255 Or wbset.wrsi_grid(k) = 0) Then

                ' A season start earlier than the region's initial dekad falls in the next calendar year.
                If wbset.sos_grid(k) < wbset.aRegionSet.initialDekad Then
                    thisYear = startDekad.Year + 1
                Else
                    thisYear = startDekad.Year
                End If

                Dim SosDate As DekDate
                SosDate = DateFunctions.EK2YMK(wbset.sos_grid(k), thisYear)

                ' A pixel still at 255 or 0 whose start date is after adekad is marked 254; once
                ' the start is reached the value is left for the balance to fill.
                Dim plantingNOW As Integer = DateFunctions.Subtract2Dekads(adekad, SosDate)
                If plantingNOW < 0 Then
                    wbset.wrsi_grid(k) = 254
                End If

            End If

            ' Any code above 100 is copied into wrsi1dek_grid, so both index grids carry the same
            ' status.
            If wbset.wrsi_grid(k) > 100 Then
                wbset.wrsi1dek_grid(k) = wbset.wrsi_grid(k)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Pentad counterpart of the dekad WRSI routine, with the same balance, totals,
    ''' photosensitivity and wilting. In the status codes sos 160 takes the part of 60 and 150 that
    ''' of 50, and the cube offset is 12 instead of 6.
    ''' </summary>
    Public Sub CalcWRSIfor1Pixel_forWRSIcalc_Pentad(ByVal k As Integer, ByVal apentad As PentadDate, ByRef wbset As WaterBalanceGridDataSet, ByVal startPentad As PentadDate)


        Dim k_m, percentSeason, lgpRootFunction, soilwatTop15cm As Single
        Dim thisYear As Integer
        Dim t, pet1, swatTemp As Single
        Dim swrTemp As Double
        Dim et1, cropc1ET, cropc2ET As Single
        Dim Surplus, Deficit As Double
        Dim calcingPastYear As Boolean

        Dim lastPentad As Integer
        ' Region's initial dekad as a pentad number, 2n - 1: initial dekad 10 gives pentad 19.
        lastPentad = wbset.aRegionSet.initialDekad * 2 - 1



        Dim UserSetting_Perm_IsEnabled As Boolean = True

        ' A pixel that has already wilted is frozen, as in the dekad routine.
        If UserModelSettings.PW_EnablePermanentWilting Then
            If wbset.IsPermWilted_grid(k) = 0 Then
                UserSetting_Perm_IsEnabled = True
            Else
                UserSetting_Perm_IsEnabled = False
            End If
        Else
            UserSetting_Perm_IsEnabled = True 'allow execution
        End If

        If UserSetting_Perm_IsEnabled = True Then

            calcingPastYear = False

            ' Column 12 corresponds to apentad equal to startPentad.
            Dim iPentad As Integer = DateFunctions.Subtract2Pentads(apentad, startPentad) + 12
            Dim start_index As Integer = iPentad

            pet1 = wbset.pet_cube(k, iPentad)

            ' Negative inputs zero lgp, whc and mask, so the pixel fails the next check.
            If wbset.ppt_cube(k, iPentad) < 0 Or wbset.pet_cube(k, iPentad) < 0 Then
                wbset.lgp_grid(k) = 0
                wbset.whc_grid(k) = 0
                wbset.mask_grid(k) = 0
            End If


            ' sos values 0 and 160 skip the balance and are handled only by the status block at
            ' the end.
            If wbset.lgp_grid(k) > 0 And wbset.whc_grid(k) > 0 And pet1 > 0 And wbset.sos_grid(k) <> 0 And wbset.ppt_cube(k, iPentad) >= 0 And wbset.sos_grid(k) <> 160 Then


                Dim Sos_ek, Sos_ek_time, pgs As Integer
                Sos_ek = wbset.sos_grid(k)

                pgs = wbset.lgp_grid(k)
                ' Fraction from percentSeason_Pentad, stored raw and then encoded for
                ' percentSeason_grid.
                percentSeason = GeoCLIMv1.WRSI.percentSeason_Pentad(Sos_ek, startPentad, wbset.lgp_grid(k), wbset, apentad)

                wbset.fracseason_grid(k) = percentSeason

                '-----------------------
                '  get % of Season Full
                '-----------------------


                Dim fracseason As Single
                If percentSeason = -1 Then
                    fracseason = 210
                ElseIf percentSeason = -2 Then
                    fracseason = 210
                ElseIf percentSeason = -3 Then
                    fracseason = 200
                Else
                    fracseason = percentSeason * 100
                    If fracseason < 0 Then fracseason = 0
                End If

                If percentSeason = 0 Then fracseason = 1 'for WR bug

                wbset.percentSeason_grid(k) = fracseason

                If percentSeason >= -1 Then ' they have a valid season


                    k_m = GeoCLIMv1.WRSI.kcfactor(percentSeason)
                    lgpRootFunction = GeoCLIMv1.WRSI.rootfunction(percentSeason)

                    soilwatTop15cm = wbset.whc_grid(k)
                    ' Throttle threshold: holding capacity times root function times crop_kp;
                    ' below it ET shrinks in proportion to available water.
                    cropc1ET = wbset.whc_grid(k) * lgpRootFunction * crop_kp

                    swatTemp = wbset.swat_grid(k) + wbset.ppt_cube(k, iPentad) 'precip mm/dekad/3

                    'START WATER BALANCE

                    If swatTemp >= cropc1ET Then ' the soil H2O is greater than h/o crop 1 , et1 is given all it needs.

                        ' At or above the threshold the first estimate is the full requirement
                        ' capped by water; the remainder sets the second.
                        et1 = pet1 * k_m

                        If (et1 > swatTemp) Then et1 = swatTemp
                        swatTemp = swatTemp - et1

                        If swatTemp >= cropc1ET Then
                            cropc2ET = (pet1 * k_m)
                            If (cropc2ET > swatTemp) Then cropc2ET = swatTemp
                        Else

                            If swatTemp < cropc1ET And swatTemp > 0 Then
                                cropc2ET = ((swatTemp / cropc1ET) * pet1) * k_m
                                If (cropc2ET > swatTemp) Then cropc2ET = swatTemp
                            Else
                                cropc2ET = 0
                            End If

                        End If


                    Else

                        ' Below the threshold both estimates are the requirement scaled by water
                        ' over threshold, capped by the water present.
                        et1 = ((swatTemp / cropc1ET) * pet1) * k_m

                        If (et1 > swatTemp) Then et1 = swatTemp 'no ET > swatTemp
                        swatTemp = swatTemp - et1

                        If swatTemp > 0 Then

                            cropc2ET = ((swatTemp / cropc1ET) * pet1) * k_m
                            If (cropc2ET > swatTemp) Then
                                cropc2ET = swatTemp
                            End If

                        Else
                            cropc2ET = 0
                        End If

                    End If


                    'At this point, we have all the calculated ET for the pixel. What follows, is that we apply the skewing.

                    et1 = (crop_c1 * et1) + (crop_c2 * cropc2ET)


                    ' Blended ET is removed from carried water plus rain, with the excess over whc
                    ' counted as Surplus.
                    swatTemp = wbset.swat_grid(k) + wbset.ppt_cube(k, iPentad) - et1 ' this is an 15cm Dekad area
                    Surplus = 0 'SURPLUS WATER
                    If (swatTemp > soilwatTop15cm) Then
                        Surplus = swatTemp - soilwatTop15cm
                        swatTemp = soilwatTop15cm
                    ElseIf swatTemp < 0 Then
                        swatTemp = 0
                    End If


                    If (percentSeason >= 0) Then

                        wbset.swat_grid(k) = swatTemp
                        wbset.swi_grid(k) = 100 * wbset.swat_grid(k) / wbset.whc_grid(k) ' this needs to be carried for the next dekad
                        swrTemp = wbset.swr_grid(k) + (pet1 * k_m)
                        '------------
                        'Modified:28.08.2003
                        '-------------
                        Dim set_g As Double
                        set_g = (wbset.set_grid(k) + et1)
                        wbset.swr_grid(k) = swrTemp
                        wbset.set_grid(k) = set_g

                        wbset.wr1_grid(k) = pet1 * k_m
                        wbset.et1_grid(k) = et1

                        ' Single-step index for this pentad: ET over requirement as a percentage,
                        ' capped at 100.
                        If (et1 > pet1 * k_m) Then
                            wbset.wrsi1dek_grid(k) = 100
                        Else
                            wbset.wrsi1dek_grid(k) = CByte(100 * et1 / (pet1 * k_m))
                        End If

                        wbset.top15cm_swat_grid(k) = (wbset.swat_grid(k) + et1) * 15 / 100

                        '---------------------------
                        'WRSI CALCULATING

                        If (swrTemp <= 1 Or swrTemp > 10000 Or set_g > 10000) Then
                        Else

                            If set_g > swrTemp Then
                                wbset.wrsi_grid(k) = 100
                            Else
                                ' Cumulative WRSI as in the dekad routine, then optionally scaled
                                ' by the photosensitivity factor.
                                wbset.wrsi_grid(k) = CByte(100.0# * set_g / swrTemp)

                                If photosensitive = True Then
                                    Dim F2 As Double = CSng(wbset.lgp_grid(k)) * crop_F2
                                    Dim WRSIphoto As Double
                                    WRSIphoto = (CDbl(wbset.wrsi_grid(k)) * (F2 + wbset.sosanom_grid(k) - 100)) / F2
                                    wbset.wrsiphoto_grid(k) = CByte(Math.Max((Math.Min(WRSIphoto, 100)), 0))
                                    wbset.wrsi_grid(k) = wbset.wrsiphoto_grid(k)
                                End If

                            End If

                        End If

                        ' A negative value is a shortfall, added by size to the overall and stage
                        ' deficit totals.
                        Deficit = et1 - (pet1 * k_m) 'WATER DEFICIT

                        '________________________________________________________________________

                        'ENTER SURPLUS AND DEFICITS HERE
                        If Surplus > 0 Then
                            wbset.totalSurplusWater(k) = wbset.totalSurplusWater(k) + Surplus
                            If Surplus > wbset.maxSurplusWater(k) Then
                                wbset.maxSurplusWater(k) = Surplus
                            End If
                        End If

                        If Deficit < 0 Then
                            wbset.totalWaterDeficit(k) = wbset.totalWaterDeficit(k) - Deficit
                            If -1# * (Deficit) > wbset.maxWaterDeficit(k) Then
                                wbset.maxWaterDeficit(k) = -1# * (Deficit)
                            End If
                        End If

                        'initial vegitative flower and ripe vars

                        If percentSeason < 0.16 Then
                            ' Same four stage bands as the dekad routine: below 0.16, below 0.43,
                            ' below 0.75, and the rest.
                            wbset.totalAETinitial(k) = wbset.totalAETinitial(k) + et1
                            wbset.totalWRinitial(k) = wbset.totalWRinitial(k) + (pet1 * k_m)

                            If Surplus > 0 Then
                                wbset.totalSurplusWaterInitial(k) = wbset.totalSurplusWaterInitial(k) + Surplus
                            End If
                            If Deficit < 0 Then
                                wbset.totalWaterDeficitInitial(k) = wbset.totalWaterDeficitInitial(k) - Deficit
                            End If
                        End If

                        If percentSeason >= 0.16 And percentSeason < 0.43 Then
                            wbset.totalAETveg(k) = wbset.totalAETveg(k) + et1
                            wbset.totalWRveg(k) = wbset.totalWRveg(k) + (pet1 * k_m)

                            If Surplus > 0 Then
                                wbset.totalSurplusWaterVeg(k) = wbset.totalSurplusWaterVeg(k) + Surplus
                            End If
                            If Deficit < 0 Then
                                wbset.totalWaterDeficitVeg(k) = wbset.totalWaterDeficitVeg(k) - Deficit
                            End If
                        End If

                        If percentSeason >= 0.43 And percentSeason < 0.75 Then
                            wbset.totalAETflower(k) = wbset.totalAETflower(k) + et1
                            wbset.totalWRflower(k) = wbset.totalWRflower(k) + (pet1 * k_m)

                            If Surplus > 0 Then
                                wbset.totalSurplusWaterFlower(k) = wbset.totalSurplusWaterFlower(k) + Surplus
                            End If
                            If Deficit < 0 Then
                                wbset.totalWaterDeficitFlower(k) = wbset.totalWaterDeficitFlower(k) - Deficit
                            End If
                        End If

                        If percentSeason >= 0.75 Then
                            wbset.totalAETripe(k) = wbset.totalAETripe(k) + et1
                            wbset.totalWRripe(k) = wbset.totalWRripe(k) + (pet1 * k_m)

                            If Surplus > 0 Then
                                wbset.totalSurplusWaterRipe(k) = wbset.totalSurplusWaterRipe(k) + Surplus
                            End If
                            If Deficit < 0 Then
                                wbset.totalWaterDeficitRipe(k) = wbset.totalWaterDeficitRipe(k) - Deficit
                            End If

                        End If

                        '________________________________________________________________________


                    Else

                        ' Pre-season bucket: rain minus full requirement, clamped to 0..whc, with
                        ' the cumulative sums reset.
                        wbset.swat_grid(k) = wbset.swat_grid(k) + wbset.ppt_cube(k, iPentad) - (wbset.pet_cube(k, iPentad) * k_m)
                        wbset.swr_grid(k) = 0
                        wbset.set_grid(k) = 0

                        If (wbset.swat_grid(k) > wbset.whc_grid(k)) Then
                            wbset.swat_grid(k) = (wbset.whc_grid(k))
                        ElseIf (wbset.swat_grid(k) < 0) Then
                            wbset.swat_grid(k) = 0
                        End If

                        wbset.swi_grid(k) = 100 * wbset.swat_grid(k) / wbset.whc_grid(k)
                        wbset.top15cm_swat_grid(k) = (wbset.swat_grid(k) + (wbset.pet_cube(k, iPentad) * k_m)) * 15 / 100

                    End If


                    'end of water balance calculations
                    '__________________________________________
                    '                            Apply permanent wilting

                    If UserModelSettings.PW_EnablePermanentWilting = True And percentSeason >= 0 Then 'the check percentSeason >= 0 makes Perm Wilting start with the crop initial period

                        If wbset.IsPermWilted_grid(k) = 0 Then

                            ' SWI mode wins over WRSI mode; here PermWiltDate_grid receives the
                            ' pentad number rather than a dekad number.
                            If UserModelSettings.PWcalcset.PermanentWiltingIsFromSWI = True Then 'SWI

                                If percentSeason >= 0 Then

                                    If (wbset.swi_grid(k) < UserModelSettings.PWcalcset.ThresholdValue) Then
                                        wbset.IsPermWilted_grid(k) = 1
                                        wbset.PermWiltDate_grid(k) = CByte(DateFunctions.YMP2PT(apentad))
                                        wbset.wrsi_grid(k) = 1
                                    End If

                                End If

                            ElseIf UserModelSettings.PWcalcset.PermanentWiltingIsFromWRSI = True Then 'WRSI

                                ' WRSI mode flags wilting without changing wrsi_grid.
                                If (wbset.wrsi_grid(k) < UserModelSettings.PWcalcset.ThresholdValue) Then
                                    wbset.IsPermWilted_grid(k) = 1
                                    wbset.PermWiltDate_grid(k) = DateFunctions.YMP2PT(apentad)
                                End If

                            End If

                        End If

                    End If

                End If

            End If

            'End of Init Season ELSE

            'The following block of code is executed regardless of whether the current pentad is in the init
            'Season.

            If (wbset.sos_grid(k) = 0) Then
                ' Status codes: 255 with no start; for sos 150 or 160 the climatological start
                ' gives 254 while it lies after CurrentPentad and 253 afterwards.
                wbset.wrsi_grid(k) = 255 'NO CROP
            ElseIf (wbset.sos_grid(k) = 150) Or (wbset.sos_grid(k) = 160) Then
                If wbset.sosclim_grid(k) <> 160 Then
                    ' A climatological start before lastPentad is placed in the following year.
                    If wbset.sosclim_grid(k) < lastPentad Then
                        thisYear = startPentad.Year + 1
                    Else
                        thisYear = startPentad.Year
                    End If

                    Dim SosDate As PentadDate
                    SosDate = DateFunctions.PT2YMP(wbset.sosclim_grid(k), thisYear)

                    ' Positive when the climatological start comes after wbset.CurrentPentad, the
                    ' reverse order of the check at the end.
                    Dim plantingNOW As Integer = DateFunctions.Subtract2Pentads(SosDate, wbset.CurrentPentad)
                    If plantingNOW > 0 Then
                        wbset.wrsi_grid(k) = 254
                    Else
                        wbset.wrsi_grid(k) = 253
                    End If
                Else
                    wbset.wrsi_grid(k) = 253 'avoiding processing new season when sosclim_grid(k) = 160
                End If
            ElseIf (wbset.wrsi_grid(k) = 255 Or wbset.wrsi_grid(k) = 0) Then

                ' A season start before lastPentad falls in startPentad.Year + 1.
                If wbset.sos_grid(k) < lastPentad Then
                    thisYear = startPentad.Year + 1
                Else
                    thisYear = startPentad.Year
                End If

                Dim SosDate As PentadDate
                SosDate = DateFunctions.PT2YMP(wbset.sos_grid(k), thisYear)

                ' Negative when apentad is still before the start, marking the pixel 254.
                Dim plantingNOW As Integer = DateFunctions.Subtract2Pentads(apentad, SosDate)
                If plantingNOW < 0 Then
                    wbset.wrsi_grid(k) = 254
                End If

            End If

            ' Codes above 100 are mirrored into wrsi1dek_grid so both index grids agree on status.
            If wbset.wrsi_grid(k) > 100 Then
                wbset.wrsi1dek_grid(k) = wbset.wrsi_grid(k)
            End If
        End If


    End Sub

End Module
