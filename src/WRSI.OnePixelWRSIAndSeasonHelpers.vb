' Computes one pixel's crop water balance and Water Requirement Satisfaction Index (WRSI) for the
' current dekad. It also places a dekad or pentad within a pixel's growing season, derives crop
' coefficients and root depth, finds the last time step worth modelling, and reads and writes
' small binary and description files. CalcWRSIfor1Pixel picks the time slot through dekindex,
' classifies season progress through percentSeasonFull, gets coefficients from kcfactor and
' rootfunction, then updates shared module grids in place. Because soil water and the seasonal
' sums carry over between calls, each pixel must be processed one dekad at a time, in order. The
' SetFinalDek and SetFinalPentad routines scan the start-of-season and season-length grids for the
' latest season end, clip it to the data cube and the region's end, and may mark late areas so the
' season functions skip them.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.ComponentModel
Imports System.IO.Compression

Partial Module WRSI

    ' DATA CUBES TO INPUT EITHER FROM TIF OR BIL FILES

#Region "WRSI Crop Calculations"

    ''' <summary>
    ''' Reads the module's currentYear and currentDekad and updates swatData, swiData, setData,
    ''' swrData, wrsiData and related grids for one cell; setData and swrData are running seasonal
    ''' sums, so skipping or repeating a dekad corrupts the index.
    ''' </summary>
    Public Sub CalcWRSIfor1Pixel(x As Integer, y As Integer)

        Dim x1 As Integer
        Dim yearCal As Integer
        Dim ndek As Integer
        Dim kfactor As Single
        Dim et As Single
        Dim eta As Single
        Dim etm As Single
        Dim nrootdepth As Single
        Dim asw As Single
        Dim nminsdepletion As Single
        Dim rootfactor As Single
        Dim eto As Single
        Dim eta_5 As Single
        Dim wetseasondeficit As Double
        Dim wetseasonet As Double
        Dim achievedwetseason As Boolean = False
        Dim ndaysratio As Double
        Dim tempwrsi As Double

        ' The cube's third dimension keeps six lead-in dekads before the region's initial dekad;
        ' e.g. initialDekad 10, currentYear = initialYear, currentDekad 12 gives 6 + 12 - 10 = 8.
        ndek = dekindex(currentYear, currentDekad)
        eto = petCube(x, y, ndek)

        ' A negative rainfall or PET value marks missing data; zeroing season length and capacity
        ' makes the water balance block below skip this cell.
        If pptCube(x, y, ndek) < 0 Or petCube(x, y, ndek) < 0 Then
            lgpData(x, y) = 0
            whcData(x, y) = 0
            maskData(x, y) = 0
        End If

        ' Only cells with positive season length, water holding capacity and reference ET get a
        ' water balance; all others fall through to the status codes at the end.
        If (lgpData(x, y) > 0 And whcData(x, y) > 0 And eto > 0) Then
            x1 = sosData(x, y)

            ' The result is either a season fraction in 0..1 or a negative code: -1 is pre-season,
            ' -2 is no season yet, -3 is past the season end.
            fracSeasonData(x, y) = percentSeasonFull(currentDekad, x1, lgpData(x, y))

            Dim percent As Single

            ' Negative codes are turned into display percentages (210 for -1 and -2, 200 for -3),
            ' and an exact 0 fraction shows as 1 so the first in-season dekad differs from no
            ' data.
            If fracSeasonData(x, y) = -1 Then
                percent = 210
            ElseIf fracSeasonData(x, y) = -2 Then
                percent = 210
            ElseIf fracSeasonData(x, y) = -3 Then
                percent = 200
            Else
                percent = fracSeasonData(x, y) * 100
            End If

            If percent < 0 Then percent = 0
            If fracSeasonData(x, y) = 0 Then percent = 1

            percentSeasonData(x, y) = percent

            ' Codes -2 and -3 skip the balance entirely, so soil water and WRSI keep their last
            ' values once a season has ended.
            If (fracSeasonData(x, y) >= -1) Then

                ' For the pre-season code -1 both helpers see a negative fraction, so kcfactor
                ' returns PreSeason_kc and rootfunction treats it as 0.
                kfactor = kcfactor(fracSeasonData(x, y))
                rootfactor = rootfunction(fracSeasonData(x, y))

                asw = whcData(x, y)
                ' Threshold below which uptake is scaled down; e.g. capacity 100, root factor 0.4
                ' and crop_kp 0.5 give 20.
                nminsdepletion = whcData(x, y) * rootfactor * crop_kp

                ' Water available this dekad is last dekad's store plus this dekad's rain.
                eta_5 = swatData(x, y) + pptCube(x, y, ndek)

                ' Two passes are made: etm is a first demand, and eta is then recomputed from what
                ' remains after etm, at full rate if the remainder is still above the threshold
                ' and scaled by remainder/threshold otherwise; each is capped at the water
                ' actually there.
                If eta_5 >= nminsdepletion Then
                    etm = eto * kfactor

                    If etm > eta_5 Then etm = eta_5

                    eta_5 = eta_5 - etm

                    If eta_5 >= nminsdepletion Then
                        eta = eto * kfactor
                        If eta > eta_5 Then eta = eta_5
                    Else
                        If eta_5 < nminsdepletion And eta_5 > 0.0 Then
                            eta = (eta_5 / nminsdepletion) * eto * kfactor
                            If eta > eta_5 Then eta = eta_5
                        Else
                            eta = 0
                        End If
                    End If
                Else
                    ' When storage starts below the threshold, demand is scaled linearly; e.g. 10
                    ' available, threshold 20, eto 50, kfactor 1 gives 25, capped to 10, which
                    ' leaves 0 and so eta 0.
                    etm = (eta_5 / nminsdepletion) * eto * kfactor
                    If etm > eta_5 Then etm = eta_5
                    eta_5 = eta_5 - etm
                    If eta_5 > 0.0 Then
                        eta = (eta_5 / nminsdepletion) * eto * kfactor
                        If eta > eta_5 Then eta = eta_5
                    Else
                        eta = 0
                    End If
                End If

                ' Actual ET blends the two estimates with the crop weights crop_c1 and crop_c2.
                et = crop_c1 * etm + crop_c2 * eta

                ' The final store is recomputed from the original storage rather than the two-pass
                ' remainder; water above capacity goes to wetseasondeficit, and a negative store
                ' is clipped to 0.
                eta_5 = swatData(x, y) + pptCube(x, y, ndek) - et

                wetseasondeficit = 0

                If eta_5 > asw Then
                    wetseasondeficit = eta_5 - asw
                    eta_5 = asw
                ElseIf eta_5 < 0 Then
                    eta_5 = 0
                End If

                ' The in-season branch accumulates the seasonal sums; the pre-season branch (code
                ' -1) runs a simple bucket and resets them.
                If fracSeasonData(x, y) >= 0 Then

                    swatData(x, y) = eta_5
                    ' Soil water index as a percent of capacity, e.g. 30 stored of 120 gives 25.
                    swiData(x, y) = 100 * swatData(x, y) / (whcData(x, y))
                    ' swrData accumulates crop water requirement (eto times kfactor) and setData
                    ' accumulates actual ET; WRSI is their ratio.
                    wetseasonet = swrData(x, y) + (eto * kfactor)
                    setData(x, y) = setData(x, y) + et
                    swrData(x, y) = wetseasonet
                    ' Fifteen percent of the store plus this dekad's ET.
                    top15cmsoilwater(x, y) = (swatData(x, y) + et) * 15 / 100

                    ' Totals outside the range (1, 10000] leave the previous WRSI unchanged for
                    ' this dekad.
                    If wetseasonet <= 1 Or wetseasonet > 10000 Or setData(x, y) > 10000 Then  'due to bad data in lgp, this was a problem
                        'do nothing
                    ElseIf setData(x, y) > wetseasonet Then
                        wrsiData(x, y) = 100
                    Else
                        ' E.g. setData 45 and wetseasonet 60 give a WRSI of 75.
                        wrsiData(x, y) = 100 * setData(x, y) / wetseasonet

                        '''''''''''''onsetphotosensitive
                        If photosensitive Then
                            ' Photosensitive scaling: e.g. lgp 12 and crop_F2 0.5 give ndaysratio
                            ' 6; sosaData 100 leaves WRSI unchanged, while 97 scales it by 3/6.
                            ' The result is clamped to 0..100.
                            ndaysratio = lgpData(x, y) * crop_F2
                            tempwrsi = wrsiData(x, y) * (ndaysratio + sosaData(x, y) - 100) / ndaysratio
                            WRSIdata_photo(x, y) = Math.Max(Math.Min(tempwrsi, 100), 0)
                            wrsiData(x, y) = WRSIdata_photo(x, y)
                        End If

                    End If

                    ' Overwrites the surplus stored above; the value is negative when actual ET
                    ' falls short of requirement.
                    wetseasondeficit = et - eto * kfactor

                Else
                    ' Before the season the store is simply rain minus PET times the pre-season
                    ' coefficient, clipped to 0..capacity. Zeroing the sums makes accumulation
                    ' start fresh at the first in-season dekad.
                    swatData(x, y) = swatData(x, y) + pptCube(x, y, ndek) - (petCube(x, y, ndek) * kfactor)
                    swrData(x, y) = 0
                    setData(x, y) = 0

                    If swatData(x, y) > whcData(x, y) Then
                        swatData(x, y) = whcData(x, y)
                    ElseIf swatData(x, y) < 0 Then
                        swatData(x, y) = 0
                    End If

                    swiData(x, y) = 100 * swatData(x, y) / (whcData(x, y))
                    top15cmsoilwater(x, y) = (swatData(x, y) + (petCube(x, y, ndek) * kfactor)) * 15 / 100

                End If

            End If

        End If

        ' Status codes are applied to every cell, with or without a water balance: start of season
        ' 0 gives 255, 50 or 60 gives 253, and a cell still at 255 becomes 254 while the current
        ' dekad is before its start.
        If sosData(x, y) = 0 Then
            wrsiData(x, y) = 255
        ElseIf sosData(x, y) = 50 Or sosData(x, y) = 60 Then
            wrsiData(x, y) = 253
        ElseIf wrsiData(x, y) = 255 Then
            ' A start dekad below the region's initial dekad belongs to the following year; e.g.
            ' initial dekad 20 and start 5 means initialYear + 1.
            If sosData(x, y) < UserModelSettings.UserRegionSet.initialDekad Then
                yearCal = initialYear + 1
            Else
                yearCal = initialYear
            End If
            ' yearCal is reused here to hold the signed dekad count from the start to now.
            yearCal = ndeksFromDekad(currentYear, currentDekad, yearCal, sosData(x, y)) : If yearCal < 0 Then wrsiData(x, y) = 254
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'only in the case that we want to start the calculation from the onset of the season.  for each pixel (x,y), and for each year calculate the
        'number of dekads from the onset of the season and compare it with previous year
        If sosData(x, y) = 60 Then
            ' For start code 60 the climatological start sosClim decides lateness. While the
            ' current dekad precedes it, and it is neither 0 nor 60, the 253 set above becomes
            ' 254.
            If sosClim(x, y) < UserModelSettings.UserRegionSet.initialDekad Then
                yearCal = initialYear + 1
            Else
                yearCal = initialYear
            End If
            yearCal = ndeksFromDekad(currentYear, currentDekad, yearCal, sosClim(x, y)) : If yearCal < 0 And sosClim(x, y) <> 60 And sosClim(x, y) <> 0 Then wrsiData(x, y) = 254
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    End Sub

    ''' <summary>
    ''' Signed dekad count from (begYear, begDekad) to (year, dekad), assuming 36 dekads a year and
    ''' years at most one apart. E.g. dekad 3 of the next year minus dekad 34 gives 36 - 34 + 3 = 5,
    ''' and the reverse gives 34 - 36 - 3 = -5.
    ''' </summary>
    Public Function ndeksFromDekad(year As Integer, dekad As Integer, begYear As Integer, begDekad As Integer) As Integer
        If year = begYear Then
            ndeksFromDekad = dekad - begDekad
        ElseIf year > begYear Then
            ndeksFromDekad = ((36 - begDekad + dekad))
        Else
            ndeksFromDekad = dekad - ((36 * 1)) - begDekad
        End If
    End Function

    ''' <summary>
    ''' Maps a year and dekad to the cube's time index, with index 0 six dekads before initialDekad;
    ''' e.g. initialDekad 10 puts dekad 4 of initialYear at 0 and dekad 2 of the next year at 6 + 36
    ''' - 10 + 2 = 34.
    ''' </summary>
    Public Function dekindex(year As Integer, dekad As Integer) As Integer
        If year = initialYear Then
            dekindex = 6 + dekad - UserModelSettings.UserRegionSet.initialDekad
        ElseIf year > initialYear Then
            dekindex = 6 + ((36 - UserModelSettings.UserRegionSet.initialDekad + dekad))
        Else
            dekindex = 6 - UserModelSettings.UserRegionSet.initialDekad - ((36 * 1) - dekad)
        End If
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'only in the case that we want to start the calculation from the onset of the season.  for each pixel (x,y), and for each year calculate the
    'number of dekads from the onset of the season and compare it with previous year

    Public Function seasonLate(x As Integer, y As Integer) As Boolean
        ' True once the current dekad has reached or passed the cell's climatological start; a
        ' start below the initial dekad is counted in the next year.
        Dim ndek As Single
        Dim year As Integer

        If sosClim(x, y) < UserModelSettings.UserRegionSet.initialDekad Then
            year = initialYear + 1
        Else
            year = initialYear
        End If

        ndek = ndeksFromDekad(currentYear, currentDekad, year, sosClim(x, y))

        If ndek >= 0 Then
            seasonLate = True
        Else
            seasonLate = False
        End If
    End Function

    ''' <summary>
    ''' Uses the module's currentYear and currentDekad. Start codes 37..50 and 60 give -1.
    ''' Otherwise: up to six dekads before the start gives -1, earlier gives -2, past lgp gives -3,
    ''' else (elapsed + 1) / lgp capped at 1; e.g. start 10, now 12 in the same year, lgp 10 gives
    ''' 0.3.
    ''' </summary>
    Public Function percentSeasonFull(dekad As Integer, sos As Integer, lgp As Integer) As Single

        Dim yearCal As Single

        If sos = 0 Then
            percentSeasonFull = -2
        ElseIf sos > 36 And sos <= 50 Then
            percentSeasonFull = -1
        ElseIf sos = 60 Then
            percentSeasonFull = -1
        Else

            ' The year split uses initialDekad - 6, so starts falling in the six lead-in dekads
            ' stay in initialYear.
            If sos < UserModelSettings.UserRegionSet.initialDekad - 6 Then
                yearCal = initialYear + 1
            Else
                yearCal = initialYear
            End If

            yearCal = ndeksFromDekad(currentYear, currentDekad, yearCal, sos)

            If yearCal >= -6 And yearCal < 0 Then
                percentSeasonFull = -1
            ElseIf yearCal < -6 Then
                percentSeasonFull = -2
            ElseIf yearCal > lgp Then
                percentSeasonFull = -3
            Else
                percentSeasonFull = Math.Min((yearCal + 1) / lgp, 1)
            End If

        End If

    End Function

    'for pentad, sos starts with 1
    Public Function percentSeasonFull_Pentad(sos As Integer, initialPentDate As PentadDate, lgp As Integer, ByRef awbset As waterbalancegriddataset, aCurrentPentad As PentadDate) As Single

        ' Pentad form of percentSeasonFull: starts run 1..72, codes 73..150 and 160 give -1, and
        ' the pre-season window is twelve pentads instead of six dekads.
        Dim yearCal As Single
        Dim adate As PentadDate
        Dim yearCalc As Integer
        If sos = 0 Then
            percentSeasonFull_Pentad = -2
        ElseIf sos > 72 And sos <= 150 Then
            percentSeasonFull_Pentad = -1
        ElseIf sos = 160 Then
            percentSeasonFull_Pentad = -1
        Else
            ' Converts the region's initial dekad into a pentad number so it can be compared with
            ' a pentad start.
            Dim _InitialDekad As Integer = DateFunctions.YMP2PT(DateFunctions.Dekad2Pentad(DateFunctions.EK2YMK(awbset.aRegionSet.initialDekad, 2000)))
            If sos < _InitialDekad - 12 Then
                yearCalc = initialPentDate.Year + 1
            Else
                yearCalc = initialPentDate.Year
            End If
            adate = DateFunctions.PT2YMP(sos, yearCalc)
            ' Signed pentads from the start to the current pentad, then classified exactly as in
            ' the dekad version.
            yearCal = DateFunctions.Subtract2Pentads(aCurrentPentad, adate)
            If yearCal >= -12 And yearCal < 0 Then
                percentSeasonFull_Pentad = -1
            ElseIf yearCal < -12 Then
                percentSeasonFull_Pentad = -2
            ElseIf yearCal > lgp Then
                percentSeasonFull_Pentad = -3
            Else
                percentSeasonFull_Pentad = Math.Min((yearCal + 1) / lgp, 1)
            End If
        End If
    End Function

    Public Function percentSeasonFull(sos As Integer, initialDekDate As DekDate, lgp As Integer, ByRef awbset As waterbalancegriddataset, aCurrentDekad As DekDate) As Single

        ' Same classification as the integer overload, but the start year comes from the given
        ' initial date, and the dekad count comes from DateFunctions rather than the module's
        ' current year and dekad.
        Dim yearCal As Single
        Dim adate As DekDate
        Dim yearCalc As Integer
        If sos = 0 Then
            percentSeasonFull = -2
        ElseIf sos > 36 And sos <= 50 Then
            percentSeasonFull = -1
        ElseIf sos = 60 Then
            percentSeasonFull = -1
        Else
            If sos < awbset.aRegionSet.initialDekad - 6 Then
                yearCalc = initialDekDate.Year + 1
            Else
                yearCalc = initialDekDate.Year
            End If
            adate = DateFunctions.EK2YMK(sos, yearCalc)
            yearCal = DateFunctions.Subtract2Dekads(aCurrentDekad, adate)
            If yearCal >= -6 And yearCal < 0 Then
                percentSeasonFull = -1
            ElseIf yearCal < -6 Then
                percentSeasonFull = -2
            ElseIf yearCal > lgp Then
                percentSeasonFull = -3
            Else
                percentSeasonFull = Math.Min((yearCal + 1) / lgp, 1)
            End If
        End If

    End Function

    Public Function percentSeason(dekad As Integer, sos As Integer, lgp As Integer) As Single

        ' Differs from percentSeasonFull in two ways: start code 60 gives -3, so CalcWRSIfor1Pixel
        ' would skip the balance; and the year split uses the initial dekad itself, so lead-in
        ' starts fall in the next year.
        Dim yearCal As Single

        If (sos = 0) Then
            percentSeason = -2
        ElseIf (sos > 36 And sos <= 50) Then
            percentSeason = -1
        ElseIf sos = 60 Then
            percentSeason = -3
        Else

            If sos < UserModelSettings.UserRegionSet.initialDekad Then
                yearCal = initialYear + 1
            Else
                yearCal = initialYear
            End If

            yearCal = ndeksFromDekad(currentYear, currentDekad, yearCal, sos)

            If yearCal >= -6 And yearCal < 0 Then
                percentSeason = -1
            ElseIf yearCal < -6 Then
                percentSeason = -2
            ElseIf yearCal > lgp Then
                percentSeason = -3
            Else
                percentSeason = Math.Min((yearCal + 1) / lgp, 1)
            End If

        End If

    End Function

    Public Function percentSeason(sos As Integer, initialDekDate As DekDate, lgp As Integer, ByVal awbset As waterbalancegriddataset, aCurrentDekad As DekDate) As Single

        ' Date-based form of percentSeason, using the dataset's region initial dekad for the year
        ' split.
        Dim yearCal As Single
        Dim adate As DekDate
        Dim yearCalc As Integer
        If sos = 0 Then
            percentSeason = -2
        ElseIf sos > 36 And sos <= 50 Then
            percentSeason = -1
        ElseIf sos = 60 Then
            percentSeason = -3
        Else
            If sos < awbset.aRegionSet.initialDekad Then
                yearCalc = initialDekDate.Year + 1
            Else
                yearCalc = initialDekDate.Year
            End If
            adate = DateFunctions.EK2YMK(sos, yearCalc)
            yearCal = DateFunctions.Subtract2Dekads(aCurrentDekad, adate)
            If yearCal >= -6 And yearCal < 0 Then
                percentSeason = -1
            ElseIf yearCal < -6 Then
                percentSeason = -2
            ElseIf yearCal > lgp Then
                percentSeason = -3
            Else
                percentSeason = Math.Min((yearCal + 1) / lgp, 1)
            End If
        End If
    End Function

    'for pentad, sos starts with 1
    Public Function percentSeason_Pentad(sos As Integer, initialPentadDate As PentadDate, lgp As Integer, awbset As WaterBalanceGridDataset, aCurrentPentad As PentadDate) As Single
        ' Pentad form of percentSeason: code 160 gives -3, the year split uses the initial pentad
        ' without the twelve-pentad lead-in, and the pre-season window is twelve pentads.
        Dim yearCal As Single
        Dim adate As PentadDate
        Dim _InitialDekad As Integer
        Dim yearCalc As Integer
        If sos = 0 Then
            percentSeason_Pentad = -2
        ElseIf sos > 72 And sos <= 150 Then
            percentSeason_Pentad = -1
        ElseIf sos = 160 Then
            percentSeason_Pentad = -3
        Else
            _InitialDekad = DateFunctions.YMP2PT(initialPentadDate)
            If sos < _InitialDekad Then
                yearCalc = initialPentadDate.Year + 1
            Else
                yearCalc = initialPentadDate.Year
            End If
            adate = DateFunctions.PT2YMP(sos, yearCalc)
            yearCal = DateFunctions.Subtract2Pentads(aCurrentPentad, adate)
            If yearCal >= -12 And yearCal < 0 Then
                percentSeason_Pentad = -1
            ElseIf yearCal < -12 Then
                percentSeason_Pentad = -2
            ElseIf yearCal > lgp Then
                percentSeason_Pentad = -3
            Else
                percentSeason_Pentad = Math.Min((yearCal + 1) / lgp, 1)
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' Piecewise-linear crop coefficient over the season fraction: flat K1 up to F1, linear to K2
    ''' at F2, flat to F3, linear to K3 at 1. E.g. F1 0.2, F2 0.4, K1 0.3, K2 1.0 at 0.3 gives 0.3 +
    ''' 3.5 × 0.1 = 0.65.
    ''' </summary>
    Public Function kcfactor(kf As Single) As Single
        If kf < 0.0 Then
            kcfactor = PreSeason_kc
        ElseIf kf <= crop_F1 Then
            kcfactor = crop_K1
        ElseIf kf <= crop_F2 Then
            kcfactor = crop_K1 + ((crop_K2 - crop_K1) / (crop_F2 - crop_F1)) * (kf - crop_F1)
        ElseIf kf <= crop_F3 Then
            kcfactor = crop_K2
        ElseIf kf <= 1.0 Then
            kcfactor = crop_K2 + ((crop_K3 - crop_K2) / (1.0 - crop_F3)) * (kf - crop_F3)
        Else
            kcfactor = crop_K3
        End If
    End Function

    ''' <summary>
    ''' Root fraction rises linearly from crop_rini at the start to 1 at crop_F2 and stays 1 after
    ''' that; e.g. rini 0.3, F2 0.5 at 0.25 gives 0.65.
    ''' </summary>
    Public Function rootfunction(kf As Single) As Single
        If kf < 0 Then kf = 0
        If kf <= crop_F2 Then
            rootfunction = crop_rini + (1.0 - crop_rini) * kf / crop_F2
        Else
            rootfunction = 1
        End If
    End Function

    ''' <summary>
    ''' Sets the module's finalYear and finalDekad from the latest season end over the grid. The
    ''' grid is indexed (column, row), and only starts 1..36 with positive length count.
    ''' </summary>
    Public Sub SetFinalDek(firstyear As Integer, firstdekad As Integer, silently As Boolean)

        Dim maxdekad As DekDate
        Dim maxndekads As Integer
        Dim nd As Integer
        Dim aDekDate As DekDate
        Dim seasonEndDate As DekDate
        Dim season As Integer
        Dim lgpo As Integer
        Dim year As Integer
        Dim i As Integer
        Dim yearCalc As Integer
        Dim j As Integer

        aDekDate = DateFunctions.EK2YMK(firstdekad, firstyear)
        maxndekads = 0
        For i = 0 To nRows - 1
            For j = 0 To nCols - 1
                If ((sosData(j, i) >= 1 And sosData(j, i) <= 36 And lgpData(j, i) > 0)) Then
                    season = sosData(j, i)
                    lgpo = lgpData(j, i)
                    If (season < firstdekad) Then
                        yearCalc = firstyear + 1
                    Else
                        yearCalc = firstyear
                    End If
                    ' The season end is its start date plus its length in dekads; a start below
                    ' firstdekad is placed in the next year.
                    seasonEndDate = DateFunctions.AddDekads(DateFunctions.EK2YMK(season, yearCalc), lgpo)
                    'Get max dekad
                    nd = DateFunctions.Subtract2Dekads(seasonEndDate, aDekDate)
                    If nd > maxndekads Then
                        maxdekad = seasonEndDate
                        maxndekads = nd
                    End If
                End If
            Next
        Next
        'Set the final dekad in the model
        nd = DateFunctions.Subtract2Dekads(maxdekad, aDekDate)
        finalYear = maxdekad.Year
        finalDekad = DateFunctions.YMK2EK(maxdekad)
        'Watch for overlapping dekads in field NDKS
        If nd + 6 >= nDeks Then
            finalDekad = finalDekad - (nd + 6 - nDeks + 1)
            If finalDekad <= 0 Then
                Do
                    finalDekad = finalDekad + 36
                    finalYear = finalYear - 1
                Loop Until finalDekad > 0
            End If
        End If

        If silently = False Then
            MsgBox("Last Year/Dekad will be " & finalYear & "/" & finalDekad & ". Press play to begin")
        End If

    End Sub

    ''' <summary>
    ''' Pentad form of SetFinalDek on a flat grid. The latest season end is clipped to the rain
    ''' cube's last time index and to the region's final dekad plus the allowed overrun. Late areas
    ''' may be marked 160. The end is stored in awbset, and the pentad is returned.
    ''' </summary>
    Public Function SetFinalPentad(initializedyear As Integer, ByRef awbset As WaterBalanceGridDataset) As PentadDate
        'Get Final Pentad for calculation
        Dim maxpentad As PentadDate
        Dim maxnpentads As Integer
        Dim np As Integer
        Dim aPentadDate As PentadDate
        Dim firstPentadDate, aPentDate As PentadDate
        Dim season As Integer
        Dim lgpo As Integer
        Dim year As Integer
        Dim i As Integer
        Dim yearCalc As Integer
        Dim j As Integer
        Dim apentad As PentadDate
        Dim dekFinalYear As Integer
        Dim finalDekad As Integer
        ' First pentad of the region's initial dekad, since each dekad holds two pentads.
        Dim startDekad As Integer = awbset.aRegionSet.initialDekad * 2 - 1
        Dim nPentadsAtFinalDekO2 As Integer 'for o2 years.  O2 years have the property that the initial dekad value is greater than the final dekad value
        'i.e., the initial dekad is in year Y and the final dekad is in year Y+1
        Dim afinaldekad As Integer
        Dim n As Integer

        nPentadsAtFinalDekO2 = awbset.aRegionSet.finalDekad * 2
        aPentadDate = DateFunctions.PT2YMP(startDekad, initializedyear)
        n = awbset.ppt_cube.GetUpperBound(1)
        maxnpentads = 0
        For i = 0 To awbset.sos_grid.GetUpperBound(0)
            If ((awbset.sos_grid(i) >= 1 And awbset.sos_grid(i) <= 72 And awbset.lgp_grid(i) > 0)) Then
                season = awbset.sos_grid(i)
                lgpo = awbset.lgp_grid(i)
                If (season < startDekad) Then
                    yearCalc = initializedyear + 1
                Else
                    yearCalc = initializedyear
                End If
                firstPentadDate = DateFunctions.PT2YMP(season, yearCalc)
                apentad = DateFunctions.AddPentads(firstPentadDate, lgpo)
                'Get max dekad
                np = DateFunctions.Subtract2Pentads(apentad, aPentadDate)
                If np > maxnpentads Then
                    maxpentad = apentad
                    maxnpentads = np
                End If
            End If
        Next i
        'Set the final dekad in the model
        np = DateFunctions.Subtract2Pentads(maxpentad, aPentadDate)

        dekFinalYear = maxpentad.Year
        finalDekad = DateFunctions.YMP2PT(maxpentad)
        'Watch for overlapping dekads in field NDKS
        If np + 12 >= n Then
            finalDekad = finalDekad - (np + 12 + 1 - n)
            'Define minimum finaldekad
            If finalDekad <= 0 Then
                Do
                    finalDekad = finalDekad + 72
                    dekFinalYear = dekFinalYear - 1
                Loop Until finalDekad > 0
            End If
        End If
        maxpentad = DateFunctions.PT2YMP(finalDekad, dekFinalYear)
        np = DateFunctions.Subtract2Pentads(maxpentad, aPentadDate)  'np = number_pentads

        dekFinalYear = maxpentad.Year
        finalDekad = DateFunctions.YMP2PT(maxpentad)

        'For o1, o2 compare nPentadsAtFinalDekO2
        If nPentadsAtFinalDekO2 < startDekad Then
            afinaldekad = initializedyear + 1
        Else
            afinaldekad = initializedyear
        End If
        aPentDate = DateFunctions.PT2YMP(nPentadsAtFinalDekO2, afinaldekad)
        aPentDate = DateFunctions.AddPentads(aPentDate, SOScalculationSettings.ExceedFinalDekadByNumDekadsOf * 2)
        n = DateFunctions.Subtract2Pentads(aPentDate, aPentadDate)
        If n < np Then
            maxpentad = aPentDate
            finalDekad = DateFunctions.YMP2PT(maxpentad)
            dekFinalYear = maxpentad.Year
            np = n
        End If

        'Define lowerlimit FinalDekad
        'Check if all areas in region has reached at least XX% of the season
        If UserModelSettings.SOScalcSet.ExcludeIncompleteAreasFromSOS Then
            For i = 0 To awbset.sos_grid.GetUpperBound(0)
                If (awbset.sos_grid(i) >= 1 And awbset.sos_grid(i) <= 72 And awbset.lgp_grid(i) > 0) Then
                    season = awbset.sos_grid(i)
                    lgpo = awbset.lgp_grid(i)
                    If (season < startDekad) Then
                        yearCalc = initializedyear + 1
                    Else
                        yearCalc = initializedyear
                    End If
                    aPentDate = DateFunctions.PT2YMP(season, yearCalc)
                    Dim tmp As Double = DateFunctions.Subtract2Pentads(maxpentad, aPentDate)
                    Dim per As Double = tmp * 100 / lgpo
                    'Set SOS to September 1 for this area, so it will be excluded from the calculations
                    If per < UserModelSettings.SOScalcSet.AcceptablePercentOfTotalSeasonalGrowth Then
                        awbset.sos_grid(i) = 160
                    End If
                End If
            Next i

        End If

        awbset.EndPentad = maxpentad

        'reset current pentad and current ppt pentad if the current pentad is greater than the end pentad
        Dim ean_pentad As Int64 = DateFunctions.CalcAbsolutePentad(maxpentad)
        Dim ecurr_pentad As Int64 = DateFunctions.CalcAbsolutePentad(awbset.CurrentPentad)
        ' A current pentad past the new end is reset to zero, along with the last rainfall pentad
        ' and year.
        If ecurr_pentad > ean_pentad Then
            awbset.CurrentPentad.Pentad = 0
            awbset.CurrentPentad.Month = 0
            awbset.CurrentPentad.Year = 0
            awbset.lastCurrentPPT_pentad = 0
            awbset.lastCurrentPPT_year = 0
        End If

        Return maxpentad

    End Function

    ''' <summary>
    ''' Dataset form of SetFinalDek. Unlike the pentad version, the region end cap is applied before
    ''' the cube clip, and the clip leaves the end at index n itself.
    ''' </summary>
    Public Function SetFinalDek(initializedyear As Integer, ByRef awbset As WaterBalanceGridDataset) As DekDate

        'Get Final Dekad for calculation
        Dim maxdekad As DekDate
        Dim maxndekads As Integer
        Dim nd As Integer
        Dim aDekDate As DekDate
        Dim firstDekDate, aDekDat As DekDate
        Dim season As Integer
        Dim lgpo As Integer
        Dim year As Integer
        Dim i As Integer
        Dim yearCalc As Integer
        Dim j As Integer
        Dim adekad As DekDate
        Dim dekFinalYear As Integer
        Dim finalDekad As Integer
        Dim startDekad As Integer = awbset.aRegionSet.initialDekad
        Dim nDeksfinaldekO2 As DekDate 'for o2 years.  O2 years have the property that the initial dekad value is greater than the final dekad value
        ' i.e., the initial dekad is in year Y and the final dekad is in year Y+1
        Dim afinaldekad As Integer
        Dim n As Integer
        Dim nO2 As Integer

        aDekDate = DateFunctions.EK2YMK(startDekad, initializedyear)

        ' n is the upper bound of the rain cube's time dimension, i.e. its last valid index.
        n = awbset.ppt_cube.GetUpperBound(1)

        maxndekads = 0
        For i = 0 To awbset.sos_grid.GetUpperBound(0)
            If ((awbset.sos_grid(i) >= 1 And awbset.sos_grid(i) <= 36 And awbset.lgp_grid(i) > 0)) Then
                season = awbset.sos_grid(i)
                lgpo = awbset.lgp_grid(i)
                If (season < startDekad) Then
                    yearCalc = initializedyear + 1
                Else
                    yearCalc = initializedyear
                End If
                firstDekDate = DateFunctions.EK2YMK(season, yearCalc)
                adekad = DateFunctions.AddDekads(firstDekDate, lgpo)
                'Get max dekad
                nd = DateFunctions.Subtract2Dekads(adekad, aDekDate)
                If nd > maxndekads Then
                    maxdekad = adekad
                    maxndekads = nd
                End If
            End If
        Next i
        'Set the final dekad in the model
        nd = DateFunctions.Subtract2Dekads(maxdekad, aDekDate)
        dekFinalYear = maxdekad.Year
        finalDekad = DateFunctions.YMK2EK(maxdekad)
        'Watch for overlapping dekads in field NDKS
        If awbset.aRegionSet.finalDekad < awbset.aRegionSet.initialDekad Then 'it is an O2 year
            yearCalc = initializedyear + 1
        Else
            yearCalc = initializedyear
        End If
        nDeksfinaldekO2 = (DateFunctions.EK2YMK(awbset.aRegionSet.finalDekad, yearCalc))
        nDeksfinaldekO2 = DateFunctions.AddDekads(nDeksfinaldekO2, SOScalculationSettings.ExceedFinalDekadByNumDekadsOf)
        nO2 = DateFunctions.Subtract2Dekads(nDeksfinaldekO2, aDekDate)
        If nO2 < nd Then  'set these endDekad values when o2's end is before no ndviseries end
            maxdekad = nDeksfinaldekO2
            finalDekad = DateFunctions.YMK2EK(maxdekad)
            dekFinalYear = maxdekad.Year
            nd = nO2
        End If
        ' The end index nd + 6 is brought down to n; e.g. n 40 and nd 37 subtract 3. Dekads that
        ' go to 0 or below borrow 36 per year.
        If nd + 6 >= n Then
            finalDekad = finalDekad - (nd + 6 - n)
            'Define minimum finaldekad
            If finalDekad <= 0 Then
                Do
                    finalDekad = finalDekad + 36
                    dekFinalYear = dekFinalYear - 1
                Loop Until finalDekad > 0
            End If
        End If
        maxdekad = DateFunctions.EK2YMK(finalDekad, dekFinalYear)
        'Define lowerlimit FinalDekad
        'Check if all areas in region has reached at least XX% of the season
        If UserModelSettings.SOScalcSet.ExcludeIncompleteAreasFromSOS Then
            For i = 0 To awbset.sos_grid.GetUpperBound(0)
                If (awbset.sos_grid(i) >= 1 And awbset.sos_grid(i) <= 36 And awbset.lgp_grid(i) > 0) Then
                    season = awbset.sos_grid(i)
                    lgpo = awbset.lgp_grid(i)
                    If (season < startDekad) Then
                        yearCalc = initializedyear + 1
                    Else
                        yearCalc = initializedyear
                    End If
                    aDekDat = DateFunctions.EK2YMK(season, yearCalc)
                    Dim tmp As Double = DateFunctions.Subtract2Dekads(maxdekad, aDekDat)
                    Dim per As Double = tmp * 100 / lgpo
                    'Set SOS to September 1 for this area, so it will be excluded from the calculations
                    If per < UserModelSettings.SOScalcSet.AcceptablePercentOfTotalSeasonalGrowth Then
                        awbset.sos_grid(i) = 60
                    End If
                End If
            Next i
        End If
        awbset.EndDekad = maxdekad

        'reset current dekad and current ppt dekad if the current dekad is greater than the end dekad
        Dim ean_dekad As Int64 = DateFunctions.CalcAbsoluteDekad(maxdekad)
        Dim ecurr_dekad As Int64 = DateFunctions.CalcAbsoluteDekad(awbset.CurrentDekad)
        ' A current dekad past the new end is reset to zero, along with the last rainfall dekad
        ' and year.
        If ecurr_dekad > ean_dekad Then
            awbset.CurrentDekad.Dekad = 0
            awbset.CurrentDekad.Month = 0
            awbset.CurrentDekad.Year = 0
            awbset.lastCurrentPPT_dekad = 0
            awbset.lastCurrentPPT_year = 0
        End If

        Return maxdekad

    End Function

    ''' <summary>
    ''' Fills the whole array from a binary file with FileGet. On any error it closes the file and
    ''' writes a sentinel into element (0, 0, 2): -123 for 2-byte data, 255 otherwise. The array
    ''' must be three-dimensional with at least three slots in the last dimension.
    ''' </summary>
    Public Sub ReadBinaryFile(fname As String, ByRef arr As Array, elementSize As Short)
        On Error GoTo fileErr
        Dim i As Integer = FreeFile()
        FileOpen(i, fname, OpenMode.Binary, OpenAccess.Read)
        FileGet(i, arr)
        FileClose(i)
        Exit Sub
fileErr:
        If i > 0 Then FileClose(i)
        If elementSize = 2 Then
            arr(0, 0, 2) = -123
        Else
            arr(0, 0, 2) = 255
        End If
    End Sub

    Public Function SaveDescriptionFileForTimeInterval(abilfname As String, aTimeInterval As TimeInterval) As Boolean

        '*********************************************************
        'Input
        '-----
        'abilfname - (absolute) filename; its extension is replaced by .des
        'aTimeInterval - time interval written to the description file
        '*********************************************************

        Dim afname As String
        Dim afile As FileStream
        Dim deswriter As StreamWriter

        ' The description file sits next to the data file; e.g. data\rain.bil becomes
        ' data\rain.des. Any existing one is overwritten.
        afname = Path.GetDirectoryName(abilfname) & "\" & Path.GetFileNameWithoutExtension(abilfname) & ".des"
        afile = New FileStream(afname, FileMode.Create, FileAccess.Write, FileShare.Read)
        deswriter = New StreamWriter(afile)
        ' The enum's ToString gives its member name, which ReadTimeIntervalFromDescription matches
        ' case-insensitively.
        deswriter.WriteLine("TimeInterval " & aTimeInterval.ToString)
        deswriter.Close()
        Return True

    End Function

    ''' <summary>
    ''' Returns Dekad when no .des file exists. When the key line repeats, the last one wins. An
    ''' unrecognised value, or an early exit on a parse error, leaves the enum's zero value.
    ''' </summary>
    Public Function ReadTimeIntervalFromDescription(afname As String) As TimeInterval
        '*********************************************************
        'Input
        '-----
        'afname - filename

        'Accessed File Reads: *.des
        '*********************************************************

        Dim aTimeInterval_String As String = ""
        Dim aTimeInterval As TimeInterval
        Dim desname As String = Path.GetDirectoryName(afname) & "\" & Path.GetFileNameWithoutExtension(afname) & ".des"
        If File.Exists(desname) Then

            'Open old description file
            Dim afile As New FileStream(desname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim str As New StreamReader(afile)
            Dim cells As String()
            Dim aline As String
            Dim fields As String()
            Dim i As Integer, n As Integer
            Dim field0 As String

            cells = ProgrammingUtilities.FixLineArguments(desname, " ")
            aline = ""
            Do While Not str.EndOfStream
                aline = str.ReadLine
                fields = ProgrammingUtilities.FixLineArguments(aline, " ")
                ' A non-empty module ErrorMessage after parsing is shown and ends the read.
                If ErrorMessage <> "" Then
                    str.Close() : MsgBox(ErrorMessage, MsgBoxStyle.Critical) : Exit Function
                End If
                ' At least two fields are required so that fields(1) exists.
                If IsNothing(fields) = False AndAlso fields.GetUpperBound(0) > 0 Then 'in case the last line is {EOF}, which causes an exceptions 
                    Dim lfields(fields.GetUpperBound(0)) As String
                    For i = 0 To fields.GetUpperBound(0)
                        lfields(i) = fields(i).ToLower
                    Next
                    field0 = lfields(0).ToLower
                    If field0 = "timeinterval" Then
                        aTimeInterval_String = fields(1)
                    End If

                End If
            Loop
            str.Close()

            ' Only the five listed names are recognised; anything else keeps the default enum
            ' value.
            Select Case aTimeInterval_String.ToLower
                Case "day" : aTimeInterval = TimeInterval.Day
                Case "pentad" : aTimeInterval = TimeInterval.Pentad
                Case "dekad" : aTimeInterval = TimeInterval.Dekad
                Case "month" : aTimeInterval = TimeInterval.Month
                Case "year" : aTimeInterval = TimeInterval.Year
            End Select

            Return aTimeInterval

        Else
            Return TimeInterval.Dekad 'default
        End If

    End Function

End Module
