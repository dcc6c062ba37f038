' Derives crop-cycle lengths (LGP, in dekads) and related grids, and resets the per-pixel
' water-balance state between seasons or pixels. The crop-cycle functions resolve the analysis
' region's grid through ReadARegion and GetHeaderFromRegionSet, read rasters clipped and resampled
' to that grid, work on flat row-major arrays of ncols*nrows cells, and write .bil outputs through
' gisfunctions.MapIO. The reset subs work either on the module's 2D arrays (fracSeasonData,
' wrsiData and so on) or on a WaterBalanceGridDataSet's 1D grids. Those subs differ in which
' values they keep, such as soil water and the static input grids.
Option Strict Off
Option  Explicit On 
Imports System.IO
Imports gisfunctions
Imports gisfunctions.MapIO
Imports gisfunctions.ProgrammingUtilities
Partial Module WRSI


#Region "Calculate Crop Cycle"

    ''' <summary>
    ''' Splits each dekadal raster of each year from fromyear to toyear into two pentadal rasters.
    ''' Both pentads get half of the dekad's value, so the pair sums back to about the dekad total.
    ''' Input is read from WRSIDataFolder\fileprefix\ and output goes to
    ''' WRSIDataFolder\Pentadal\fileprefix\. The file names come from the given date formats, using
    ''' fileprefix as prefix and ".bil" as suffix. The function returns no value.
    ''' </summary>
    Public Function DekadToPentad(ByVal fileprefix As String, ByVal fromyear As Integer, ByVal toyear As Integer, Optional ByVal indateformat As String = "YYYYEK", Optional ByVal outdateformat As String = "YYYYPT")

        Dim stadek As New DekDate
        Dim infilerad, changefile As String

        Dim newpen As PentadDate
        Dim newpenf As PentadDate
        infilerad = fileprefix
        changefile = ".bil"
 
        For year As Integer = fromyear To toyear

            ' Every year starts at dekad 1, and AddDekads steps from it, so offsets 0..35 cover
            ' the 36 dekads of that year.
            stadek = DateFunctions.EK2YMK(1, year)
            For newpentad As Integer = 0 To 35
                Dim newdek As New DekDate
                newdek = DateFunctions.AddDekads(stadek, newpentad)
                Dim infile As String = UserModelSettings.UserRegionSet.WRSIDataFolder & "\" & fileprefix & "\" & DateFunctions.MakeDekadDateFileName(indateformat, newdek, infilerad, changefile)
                Dim ogheader As New gisTypes.BilHeader
                ogheader = gisfunctions.MapIO.ReadBil_HeaderFile(infile)
                Dim arrtotsum, arrtotsumf As Short()


                ' Every dekad file's own header sizes the arrays, so the dekad files may differ in
                ' extent from each other.
                ReDim arrtotsum((ogheader.ncols * ogheader.nrows) - 1)
                ReDim arrtotsumf((ogheader.ncols * ogheader.nrows) - 1)
                Dim maxpix As Integer = ogheader.ncols * ogheader.nrows
                Dim oldarr() As Short
                gisfunctions.MapIO.ReadAnyBilImageTo1D_ShortArray(infile, oldarr)

                For k As Integer = 0 To maxpix - 1
                    ' Dividing with / gives a Double, and Option Strict Off turns it back to Short
                    ' by rounding half to even. A value of 7 becomes 4 (3.5 rounds up) and a value
                    ' of 5 becomes 2 (2.5 rounds down), so the two pentads do not always sum
                    ' exactly to the dekad.
                    arrtotsum(k) = oldarr(k) / 2
                    arrtotsumf(k) = arrtotsum(k)
                Next
                Dim oldpent, newpent As Integer
                ' Dekad offset n maps to pentads 2n+1 and 2n+2. Offset 0 gives pentads 1 and 2,
                ' and offset 35 gives pentads 71 and 72, so 72 pentads cover the year.
                oldpent = newpentad * 2 + 1
                newpent = newpentad * 2 + 2
                newpen = DateFunctions.PT2YMP(oldpent, year)
                newpenf = DateFunctions.PT2YMP(newpent, year)
                Dim outfile As String = UserModelSettings.UserRegionSet.WRSIDataFolder & "\Pentadal\" & fileprefix & "\" & DateFunctions.MakePentadDateFileName(outdateformat, newpen, infilerad, changefile)
                Dim outfilef As String = UserModelSettings.UserRegionSet.WRSIDataFolder & "\Pentadal\" & fileprefix & "\" & DateFunctions.MakePentadDateFileName(outdateformat, newpenf, infilerad, changefile)
                gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(outfile, arrtotsum, ogheader)
                gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(outfilef, arrtotsumf, ogheader)
            Next
        Next
    End Function
    ''' <summary>
    ''' Counts the end-of-season files that the enabled Settings4Outputs flags will produce. Each
    ''' single-output flag adds 1 and AllCropStage adds 20. With SOS, ExtendedWRSI and AllCropStage
    ''' enabled the result is 22. awbset is only read, for the previous-year check.
    ''' </summary>
    Public Function CalcNumFilesToSaveAtEndOfSeason(ByRef awbset As WRSI.WaterBalanceGridDataSet) As Integer
        Dim numfiles As Integer = 0
        If Settings4Outputs.SOS = True Then
            numfiles += 1
        End If

        If Settings4Outputs.SOSanom = True Then
            numfiles += 1
        End If

        If Settings4Outputs.ExtendedAET = True Then
            numfiles += 1
        End If

        If Settings4Outputs.ExtendedPhenology = True Then
            numfiles += 1
        End If

        If Settings4Outputs.ExtendedSoilWaterIndex = True Then
            numfiles += 1
        End If

        If Settings4Outputs.ExtendedWaterDefMax = True Then
            numfiles += 1
        End If

        If Settings4Outputs.ExtendedWaterDefTot = True Then
            numfiles += 1
        End If

        If Settings4Outputs.ExtendedWaterSurplusMax = True Then
            numfiles += 1
        End If

        If Settings4Outputs.ExtendedWaterSurplusTot = True Then
            numfiles += 1
        End If

        If Settings4Outputs.ExtendedWRSI = True Then
            numfiles += 1
        End If

        If Settings4Outputs.ExtendedWRSIanom = True Then
            numfiles += 1
        End If

        ' A previous-season anomaly is counted only if last year's end-of-season WRSI file exists
        ' under Previous\Dekad. Its year comes from StartDekad.Year - 1, so a season starting in
        ' 2010 looks for the _2009.bil file.
        If Settings4Outputs.ExtendedWRSIanomPrev = True Then
            Dim prevyr As String = awbset.aRegionSet.WRSIDataFolder + "\Previous\Dekad\"
            Dim wrsiprevfile As String = prevyr + awbset.aRegionSet.RegionName + "_WRSI_Index_EOS_" + (awbset.StartDekad.Year - 1).ToString + ".bil"
            If System.IO.File.Exists(wrsiprevfile) Then
                numfiles += 1
            End If
        End If

        If Settings4Outputs.AllCropStage = True Then
            numfiles += 20
        End If

        Return numfiles
    End Function
    ''' <summary>
    ''' Builds four LGP grids from elevation, one each for varieties of 130, 140, 150 and 160 days.
    ''' Each grid starts at the variety length in dekads (days/10) and adds 0.4 dekad for every 100
    ''' m above 1300 m, or subtracts it below. Each value is kept within minlgp..maxlgp. The grids
    ''' are written only when outputfolder is given. NumDaysAt1300m appears only in a file name. The
    ''' function returns no value.
    ''' </summary>
    Public Function CalcCropCycleLengthFromDEM(ByVal demfile As String, _
                                                   Optional ByVal NumDaysAt1300m As Integer = -9999, _
                                                   Optional ByVal outputfolder As String = "", Optional ByVal maxlgp As Integer = 18, Optional ByVal minlgp As Integer = 9) As Byte()
        Dim shortvariety As Integer = 130
        Dim mediumvariety As Integer = 140
        Dim longvariety As Integer = 150
        Dim verylongvariety As Integer = 160
        Dim aRegion As RegionSet
        aRegion = ReadARegion(UserModelSettings.AnalysisRegion)
        Dim aheader As gisTypes.BilHeader = GetHeaderFromRegionSet(aRegion)

        If outputfolder <> "" Then
            If outputfolder.EndsWith("\") = False Then
                outputfolder = outputfolder + "\"
            End If
        End If
        Dim demarr() As Int16
        ' The DEM is clipped and resampled onto the region grid, so index i here matches index i
        ' in every other region-sized array.
        gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(demfile, aheader, demarr, -9999999, -9999999, -9999)

        ' A zero-column header means the region grid could not be resolved, and then nothing is
        ' computed or written.
        If aheader.ncols <> 0 Then
            Dim maxpix As Integer = aheader.ncols * aheader.nrows - 1

            Dim lgpShortArr(maxpix) As Byte
            Dim lgpMediumArr(maxpix) As Byte
            Dim lgpLongArr(maxpix) As Byte
            Dim lgpVeryLongArr(maxpix) As Byte
            Dim lgparray(36, maxpix) As Int16

            For i As Integer = 0 To maxpix
                Dim crossover As Double = 0
                Dim shortlgp As Integer = 0
                Dim mediumlgp As Integer = 0
                Dim longLgp As Integer = 0
                Dim verylonglgp As Integer = 0

                Dim indekad As Integer = demarr(i) - aRegion.initialDekad
                If indekad < 0 Then indekad += 36
                ' The elevation offset is in dekads. At 1800 m it is (500/100)*4/10 = 2.0, giving
                ' 15, 16, 17 and 18 for the four varieties. At 2500 m it is 4.8: the short
                ' variety's 17.8 rounds to 18 and the others are held at maxlgp 18. At 1300 m the
                ' offset is 0, giving 13..16.
                Dim oneQtrLgpdek As Double = (demarr(i) - 1300) / 100 * 4 / 10
                Dim shortlocal As Double = (shortvariety / 10.0# + oneQtrLgpdek)
                Dim midlocal As Double = (mediumvariety / 10.0# + oneQtrLgpdek)
                Dim longlocal As Double = (longvariety / 10.0# + oneQtrLgpdek)
                Dim verylonglocal As Double = (verylongvariety / 10.0# + oneQtrLgpdek)


                ' CByte rounds half to even. Each local length is first held within minlgp..maxlgp
                ' so that no-data elevations cannot push it outside 0..255.
                lgpShortArr(i) = CByte(Math.Min(Math.Max(shortlocal, minlgp), maxlgp))
                If lgpShortArr(i) > maxlgp Then lgpShortArr(i) = maxlgp
                If lgpShortArr(i) < minlgp Then lgpShortArr(i) = minlgp


                lgpMediumArr(i) = CByte(Math.Min(Math.Max(midlocal, minlgp), maxlgp))
                If lgpMediumArr(i) > maxlgp Then lgpMediumArr(i) = maxlgp
                If lgpMediumArr(i) < minlgp Then lgpMediumArr(i) = minlgp

                lgpLongArr(i) = CByte(Math.Min(Math.Max(longlocal, minlgp), maxlgp))
                If lgpLongArr(i) > maxlgp Then lgpLongArr(i) = maxlgp
                If lgpLongArr(i) < minlgp Then lgpLongArr(i) = minlgp

                lgpVeryLongArr(i) = CByte(Math.Min(Math.Max(verylonglocal, minlgp), maxlgp))
                If lgpVeryLongArr(i) > maxlgp Then lgpVeryLongArr(i) = maxlgp
                If lgpVeryLongArr(i) < minlgp Then lgpVeryLongArr(i) = minlgp

            Next

            ' All output names embed the variety length, such as shortvar130.bil, so runs with
            ' other lengths do not overwrite each other.
            If outputfolder <> "" Then
                Dim shorterfile As String = outputfolder + "shortvar" & (shortvariety).ToString + ".bil"
                Dim medfile As String = outputfolder + "mediumvar" & (mediumvariety).ToString + ".bil"
                Dim longfile As String = outputfolder + "longvar" & (longvariety).ToString + ".bil"
                Dim verylongfile As String = outputfolder + "vlongvar" & (verylongvariety).ToString + ".bil"
                Dim userchoiceFile As String = outputfolder + "uservar" & (NumDaysAt1300m).ToString + ".bil"
                gisfunctions.MapIO.writeArrayToBilFile(shorterfile, lgpShortArr, aheader)
                gisfunctions.MapIO.writeArrayToBilFile(medfile, lgpMediumArr, aheader)
                gisfunctions.MapIO.writeArrayToBilFile(longfile, lgpLongArr, aheader)
                gisfunctions.MapIO.writeArrayToBilFile(verylongfile, lgpVeryLongArr, aheader)

            End If

        End If

    End Function

    ''' <summary>
    ''' Builds four LGP grids from accumulated heat units, one for each threshold from HeatU_short
    ''' to HeatU_verylong. For every pixel it starts at the start-of-season dekad and adds each
    ''' dekad's daily heat units times that dekad's day count. It counts the dekads whose running
    ''' total is still at or below the threshold. Temperature files are read for the 36 dekads
    ''' beginning at the region's initialDekad. The grids are written only when outputfolder is
    ''' given. The function returns no value.
    ''' </summary>
    Public Function CalcCropCycleLengthFromHeatUnits(ByVal temperaturefolder As String, _
                                                     ByVal temppref As String, _
                                                    ByVal tempdateformat As String, _
                                                    ByVal tempsuff As String, _
                                                    ByVal tempMissval As Integer, Optional ByVal sosfile As String = "", _
                                                    Optional ByVal outputfolder As String = "", _
                                                    Optional ByVal HeatU_short As Integer = 1400, _
                                                    Optional ByVal HeatU_medium As Integer = 1550, _
                                                    Optional ByVal HeatU_long As Integer = 1700, _
                                               Optional ByVal HeatU_verylong As Integer = 1850) As Byte()
        Dim aRegion As RegionSet
        aRegion = ReadARegion(UserModelSettings.AnalysisRegion)
        ' With no SOS file given, the region's climatological start of season is used.
        If sosfile = "" Then sosfile = aRegion.sosClimName
        If Not temperaturefolder.EndsWith("\") Then
            temperaturefolder = temperaturefolder + "\"
        End If

        If outputfolder <> "" Then
            If outputfolder.EndsWith("\") = False Then
                outputfolder = outputfolder + "\"
            End If
        End If
        Dim aheader As gisTypes.BilHeader = GetHeaderFromRegionSet(aRegion)

        If aheader.ncols <> 0 Then
            Dim sosArr() As Int16
            gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(sosfile, aheader, sosArr, -9999999, -9999999, -9999)

            Dim maxpix As Integer = aheader.ncols * aheader.nrows - 1

            Dim lgpShortArr(maxpix) As Byte
            Dim lgpMediumArr(maxpix) As Byte
            Dim lgpLongArr(maxpix) As Byte
            Dim lgpVeryLongArr(maxpix) As Byte
            Dim tempyearArray(36, maxpix) As Int16

            Dim newdek As New DekDate
            newdek.Year = 2000 'arbitrary year. Not linked to data


            ' Temperatures are treated as a climatology. Dekads are counted from the region's
            ' initialDekad in a fixed year, so row 0 of tempyearArray is the region's first dekad,
            ' not calendar dekad 1.
            Dim firstdek As DekDate = DateFunctions.EK2YMK(aRegion.initialDekad, 2000)
            For dekad As Integer = 0 To 35
                newdek = DateFunctions.AddDekads(firstdek, dekad)
                Dim dekfile As String = temperaturefolder & DateFunctions.MakeDekadDateFileName(tempdateformat, newdek, temppref, tempsuff)
                Dim tempArr() As Int16
                gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(dekfile, aheader, tempArr, -9999999, -9999999, -9999)
                For pix As Integer = 0 To maxpix

                    ' The value is copied unchanged in both branches, so tempMissval cells stay
                    ' marked as missing for the check below.
                    If tempArr(pix) <> tempMissval Then
                        tempyearArray(dekad, pix) = tempArr(pix)
                    Else
                        tempyearArray(dekad, pix) = tempMissval
                    End If
                Next
            Next

            For pix As Integer = 0 To maxpix
                Dim totalHeatUnits As Double = 0
                Dim shortlgp As Integer = 0
                Dim mediumlgp As Integer = 0
                Dim longLgp As Integer = 0
                Dim verylonglgp As Integer = 0

                ' The SOS dekad is turned into a row offset from initialDekad, wrapping across the
                ' year end. With initialDekad 28 and SOS 5 the offset is 5-28+36 = 13, so
                ' accumulation starts at row 13.
                Dim indekad As Integer = sosArr(pix) - aRegion.initialDekad
                If indekad < 0 Then indekad += 36
                ' Despite its name, this flag is True when the pixel may be computed. It is
                ' cleared when any of the 36 dekads holds tempMissval, or when SOS is 0 or 60 and
                ' above. A cleared pixel gets 0 for all four lengths.
                Dim ismissingvalue As Boolean = True
                For k As Integer = 0 To 35
                    If tempyearArray(k, pix) = tempMissval Then
                        ismissingvalue = False
                        Exit For
                    End If

                Next
                If sosArr(pix) = 0 Or sosArr(pix) >= 60 Then
                    ismissingvalue = False
                End If

                For dek As Integer = 0 To 35
                    Dim curdekad As Integer = aRegion.initialDekad + dek


                    ' Calendar dekads run 1..36, so row offsets past the year end wrap. With
                    ' initialDekad 28, row 10 gives calendar dekad 38-36 = 2.
                    If curdekad > 36 Then curdekad -= 36

                    Dim newdek1 As DekDate = DateFunctions.EK2YMK(curdekad, 2000)


                    If dek >= indekad And ismissingvalue = True Then

                        ' Heat units are added before the comparisons, so a dekad counts only if
                        ' the total after it is still within the threshold. At a steady value of
                        ' 20 over 10-day dekads each dekad adds 12*10 = 120. That gives short 11
                        ' (1320 ≤ 1400, 1440 > 1400), medium 12, long 14 and very long 15.
                        totalHeatUnits += CalcDailyHeatUnitsFromAvgTemp(tempyearArray(dek, pix)) * DateFunctions.GetNumDaysInDekad(newdek1)

                        If totalHeatUnits <= HeatU_short Then shortlgp += 1
                        If totalHeatUnits <= HeatU_medium Then mediumlgp += 1
                        If totalHeatUnits <= HeatU_long Then longLgp += 1
                        If totalHeatUnits <= HeatU_verylong Then verylonglgp += 1
                    End If
                Next

                ' Each count is at most 36 minus the start offset, so CByte cannot overflow here.
                lgpShortArr(pix) = CByte(shortlgp)
                lgpMediumArr(pix) = CByte(mediumlgp)
                lgpLongArr(pix) = CByte(longLgp)
                lgpVeryLongArr(pix) = CByte(verylonglgp)

            Next
            If outputfolder <> "" Then
                Dim shorterfile As String = outputfolder + "HU_" & (HeatU_short).ToString + "variety.bil"
                Dim medfile As String = outputfolder + "HU_" & (HeatU_medium).ToString + "variety.bil"
                Dim longfile As String = outputfolder + "HU_" & (HeatU_long).ToString + "variety.bil"
                Dim verylongfile As String = outputfolder + "HU_" & (HeatU_verylong).ToString + "variety.bil"
                gisfunctions.MapIO.writeArrayToBilFile(shorterfile, lgpShortArr, aheader)
                gisfunctions.MapIO.writeArrayToBilFile(medfile, lgpMediumArr, aheader)
                gisfunctions.MapIO.writeArrayToBilFile(longfile, lgpLongArr, aheader)
                gisfunctions.MapIO.writeArrayToBilFile(verylongfile, lgpVeryLongArr, aheader)
            End If
        End If

    End Function

    ''' <summary>
    ''' Maps a daily mean temperature to heat units on a triangle. The value is 0 at or below 8,
    ''' rises linearly to 26 at 34, falls linearly back to 0 at 44, and is 0 above that. A
    ''' temperature of 21 gives 26*13/26 = 13, and 39 gives 26*(-5)/(-10) = 13.
    ''' </summary>
    Public Function CalcDailyHeatUnitsFromAvgTemp(ByVal temperature As Double) As Double
        Dim Toptimal As Integer = 26
        Dim Tmin1 As Integer = 0
        Dim Tmin2 As Integer = 0
        Dim totalHeatUnits As Double
        Dim Tb1 As Integer = 8
        Dim Tb2 As Integer = 34
        Dim Tb As Integer = 44

        If temperature <= 8 Then
            totalHeatUnits = 0
        ElseIf temperature > 8 And temperature <= 34 Then
            totalHeatUnits = Tmin1 + (((Toptimal - Tmin1) * (temperature - Tb1)) / (Tb2 - Tb1))
        ElseIf temperature > 34 And temperature <= 44 Then
            totalHeatUnits = Tmin2 + (((Toptimal - Tmin2) * (temperature - Tb)) / (Tb2 - Tb))
        ElseIf temperature > 44 Then
            totalHeatUnits = 0
        End If
        Return totalHeatUnits
    End Function
    ''' <summary>
    ''' Simple degree-days above a base of 8, with no upper cut-off and no floor. A temperature of
    ''' 30 gives 22 and 5 gives -3. The other locals do not enter the result.
    ''' </summary>
    Public Function CalcDailyHeatUnitsFromAvgTemp2(ByVal temperature As Double) As Double
        Dim Toptimal As Integer = 26
        Dim Tmin1 As Integer = 0
        Dim Tmin2 As Integer = 0
        Dim totalHeatUnits As Double
        Dim Tb1 As Integer = 8
        Dim Tb2 As Integer = 34
        Dim Tb As Integer = 44
        totalHeatUnits = temperature - Tb1


        Return totalHeatUnits
    End Function

    ''' <summary>
    ''' For every pixel, picks the LGP from fromLGP..toLGP whose WRSI percentile file has the
    ''' highest value. It writes the chosen LGP and its WRSI to
    ''' pctl&lt;percentile&gt;_optimumlgp.bil and _optimumwrsi.bil in inputfolder. Each input name
    ''' is "d" plus justify2digitstr of the LGP, then the percentile and the year range. Only the
    ''' fromLGP file is checked for existence before the others are read.
    ''' </summary>
    Public Function CalcCropCycleFromPercentileWRSIanalysis(ByVal inputfolder As String, _
                                                           ByVal percentile As Integer, _
                                                           ByVal FromYear As Integer, ByVal ToYear As Integer, _
                                                           ByVal fromLGP As Integer, ByVal toLGP As Integer)
        Dim percfile As String
        If Not inputfolder.EndsWith("\") Then inputfolder += "\"
        percfile = inputfolder + "d" + justify2digitstr(fromLGP) + "_pctl" + percentile.ToString + "_" + FromYear.ToString + "to" + ToYear.ToString + "do.bil"
        Dim aheader As gisTypes.BilHeader
        ' The first file's header defines the grid for every later read and for both outputs.
        If System.IO.File.Exists(percfile) Then
            aheader = gisfunctions.MapIO.ReadBil_HeaderFile(percfile)
        Else
            MsgBox("The file specifications you provided do not match a full set of LGP percentile files. Please revise it", MsgBoxStyle.Exclamation, "GeoCLIM Error")
            Exit Function
        End If
        Dim numFiles As Integer = toLGP - fromLGP + 1
        Dim maxpix As Integer = aheader.ncols * aheader.nrows - 1
        ' The first dimension is indexed by the LGP value itself, so rows below fromLGP are
        ' allocated but unused.
        Dim percentileArray(toLGP, maxpix) As Byte
        Dim onepctlArr() As Byte
        ReDim onepctlArr(maxpix)
        For onelgp As Integer = fromLGP To toLGP
            percfile = inputfolder + "d" + justify2digitstr(onelgp) + "_pctl" + percentile.ToString + "_" + FromYear.ToString + "to" + ToYear.ToString + "do.bil"
            gisfunctions.MapIO.ReadAnyBilImageTo1D_ByteArray(percfile, onepctlArr)
            For i As Integer = 0 To maxpix
                percentileArray(onelgp, i) = onepctlArr(i)
            Next
        Next
        Dim optimumlgp() As Byte
        Dim optimumwrsi() As Byte
        ReDim optimumlgp(maxpix), optimumwrsi(maxpix), onepctlArr(maxpix)
        For readpix As Integer = 0 To maxpix
            For onelgp As Integer = fromLGP To toLGP
                If percentileArray(onelgp, readpix) <= 100 Then
                    ' Values above 100 are not valid WRSI. Because the test is >=, a tie goes to
                    ' the later, longer LGP. With WRSI 80, 90 and 90 at LGP 10, 11 and 12 the
                    ' result is 90 at LGP 12. A 255 held in optimumwrsi is always replaced by the
                    ' next valid value.
                    If percentileArray(onelgp, readpix) >= optimumwrsi(readpix) Or optimumwrsi(readpix) = 255 Then
                        optimumwrsi(readpix) = percentileArray(onelgp, readpix)
                        optimumlgp(readpix) = CByte(onelgp)
                    End If
                ElseIf optimumwrsi(readpix) = 0 Then
                    optimumwrsi(readpix) = 255
                End If
            Next
        Next
        percfile = inputfolder + "pctl" + percentile.ToString + "_optimumlgp.bil"
        gisfunctions.MapIO.writeArrayToBilFile(percfile, optimumlgp, aheader)
        percfile = inputfolder + "pctl" + percentile.ToString + "_optimumwrsi.bil"
        gisfunctions.MapIO.writeArrayToBilFile(percfile, optimumwrsi, aheader)

        MsgBox("Done!")
    End Function


#End Region


    ''' <summary> Reset the water balance values of one pixel, except soil water, and set WRSI to 100 </summary>
    Public Sub resetWBdataExceptSoilWaterfor1Pixel(ByVal x As Integer, ByVal y As Integer)

        ' Works on the module's 2D arrays at column x and row y. Soil water is left as it is so
        ' that moisture carries into the new cycle. WRSI restarts at 100 while every deficit,
        ' surplus and wilting record returns to 0.
        fracSeasonData(x, y) = 0
        percentSeasonData(x, y) = 0
        swrData(x, y) = 0
        setData(x, y) = 0
        wrsiData(x, y) = 100
        maxSurplusWater(x, y) = 0
        maxWaterDeficit(x, y) = 0
        totalSurplusWaterInitial(x, y) = 0
        totalWaterDeficitInitial(x, y) = 0
        totalSurplusWaterVeg(x, y) = 0
        totalWaterDeficitVeg(x, y) = 0
        totalSurplusWaterFlower(x, y) = 0
        totalWaterDeficitFlower(x, y) = 0
        totalSurplusWaterRipe(x, y) = 0
        totalWaterDeficitRipe(x, y) = 0

        IsPermWilted(x, y) = 0
        PermWiltDate(x, y) = 0
    End Sub
    ''' <summary>
    ''' The single-cell reset for a WaterBalanceGridDataSet, at flat index k. Besides the deficit
    ''' and surplus totals it clears the per-stage AET and WR totals, the one-dekad wr1/et1 values
    ''' and the 1-, 3- and 6-dekad WRSI grids. swat_grid, top15cm_swat_grid and swi_grid are not
    ''' touched, so the soil water state is kept.
    ''' </summary>
    Public Sub resetWB_gridExceptSoilWaterfor1Pixel(ByRef awbset As WRSI.WaterBalanceGridDataSet, ByVal k As Integer)

        awbset.fracseason_grid(k) = 0
        awbset.percentSeason_grid(k) = 0
        awbset.swr_grid(k) = 0
        awbset.set_grid(k) = 0
        awbset.wrsi_grid(k) = 100
        awbset.maxSurplusWater(k) = 0
        awbset.maxWaterDeficit(k) = 0
        awbset.totalWaterDeficit(k) = 0
        awbset.totalSurplusWater(k) = 0
        awbset.totalSurplusWaterInitial(k) = 0
        awbset.totalWaterDeficitInitial(k) = 0
        awbset.totalSurplusWaterVeg(k) = 0
        awbset.totalWaterDeficitVeg(k) = 0
        awbset.totalSurplusWaterFlower(k) = 0
        awbset.totalWaterDeficitFlower(k) = 0
        awbset.totalSurplusWaterRipe(k) = 0
        awbset.totalWaterDeficitRipe(k) = 0
        awbset.totalAETflower(k) = 0
        awbset.totalAETinitial(k) = 0
        awbset.totalAETripe(k) = 0
        awbset.totalAETveg(k) = 0
        awbset.totalWRflower(k) = 0
        awbset.totalWRinitial(k) = 0
        awbset.totalWRripe(k) = 0
        awbset.totalWRveg(k) = 0
        awbset.IsPermWilted_grid(k) = 0
        awbset.PermWiltDate_grid(k) = 0
        awbset.wr1_grid(k) = 0
        awbset.et1_grid(k) = 0

        awbset.wrsi1dek_grid(k) = 0
        awbset.wrsi3deks_grid(k) = 0
        awbset.wrsi6deks_grid(k) = 0

    End Sub
    ''' <summary>
    ''' The whole-grid version of resetWBdataExceptSoilWaterfor1Pixel. It loops over nCols by nRows,
    ''' which must match the bounds of the module arrays.
    ''' </summary>
    Public Sub resetWBdataExceptSoilWater()
        For i As Integer = 0 To nCols - 1
            For j As Integer = 0 To nRows - 1
                fracSeasonData(i, j) = 0
                percentSeasonData(i, j) = 0
                swrData(i, j) = 0
                setData(i, j) = 0
                wrsiData(i, j) = 100
                maxSurplusWater(i, j) = 0
                maxWaterDeficit(i, j) = 0
                totalSurplusWaterInitial(i, j) = 0
                totalWaterDeficitInitial(i, j) = 0
                totalSurplusWaterVeg(i, j) = 0
                totalWaterDeficitVeg(i, j) = 0
                totalSurplusWaterFlower(i, j) = 0
                totalWaterDeficitFlower(i, j) = 0
                totalSurplusWaterRipe(i, j) = 0
                totalWaterDeficitRipe(i, j) = 0

                IsPermWilted(i, j) = 0
                PermWiltDate(i, j) = 0
            Next
        Next
    End Sub
    ''' <summary>
    ''' Clears the whole data set: the running state, soil water and the input grids (lgp, whc,
    ''' mask, SOS, climatology and anomalies). This leaves it empty before a new region or run is
    ''' loaded. The loop bound comes from the region header, so every grid must hold at least
    ''' nrows*ncols cells.
    ''' </summary>
    Public Sub resetWB_grid(ByRef awbset As WRSI.WaterBalanceGridDataSet)

        Dim aheader As gisTypes.BilHeader
        aheader = GetHeaderFromRegionSet(awbset.aRegionSet)
        Dim totcells As Integer = aheader.nrows * aheader.ncols
        For k As Integer = 0 To totcells - 1

            awbset.fracseason_grid(k) = 0
            awbset.percentSeason_grid(k) = 0
            awbset.swat_grid(k) = 0
            awbset.top15cm_swat_grid(k) = 0
            awbset.swi_grid(k) = 0
            awbset.swr_grid(k) = 0
            awbset.set_grid(k) = 0
            awbset.wrsi_grid(k) = 100
            awbset.maxSurplusWater(k) = 0
            awbset.maxWaterDeficit(k) = 0
            awbset.totalWaterDeficit(k) = 0
            awbset.totalSurplusWater(k) = 0
            awbset.totalSurplusWaterInitial(k) = 0
            awbset.totalWaterDeficitInitial(k) = 0
            awbset.totalSurplusWaterVeg(k) = 0
            awbset.totalWaterDeficitVeg(k) = 0
            awbset.totalSurplusWaterFlower(k) = 0
            awbset.totalWaterDeficitFlower(k) = 0
            awbset.totalSurplusWaterRipe(k) = 0
            awbset.totalWaterDeficitRipe(k) = 0
            awbset.totalAETflower(k) = 0
            awbset.totalAETinitial(k) = 0
            awbset.totalAETripe(k) = 0
            awbset.totalAETveg(k) = 0
            awbset.totalWRflower(k) = 0
            awbset.totalWRinitial(k) = 0
            awbset.totalWRripe(k) = 0
            awbset.totalWRveg(k) = 0
            ' These scalars are not per-cell, so each pass through the loop writes them again;
            ' zero marks that no current PET or PPT dekad has been loaded.
            awbset.lastCurrentPET_dekad = 0
            awbset.lastCurrentPET_year = 0
            awbset.lastCurrentPPT_dekad = 0
            awbset.lastCurrentPPT_year = 0
            awbset.lgp_grid(k) = 0
            awbset.whc_grid(k) = 0
            awbset.mask_grid(k) = 0
            awbset.sosclim_grid(k) = 0
            awbset.sos_grid(k) = 0
            ' This later assignment wins, so after the reset wrsi_grid holds 0, not the 100 set
            ' earlier in the loop.
            awbset.wrsi_grid(k) = 0
            awbset.fracseason_grid(k) = 0
            awbset.percentSeason_grid(k) = 0
            awbset.swat_grid(k) = 0
            awbset.set_grid(k) = 0
            awbset.swi_grid(k) = 0
            awbset.swr_grid(k) = 0
            ' Only layer 0 of the rainfall and PET cubes is cleared; the other layers keep their
            ' values.
            awbset.ppt_cube(k, 0) = 0
            awbset.pet_cube(k, 0) = 0
            awbset.wilting1_grid(k) = 0
            awbset.wilting2_grid(k) = 0
            awbset.sosanom_grid(k) = 0
            awbset.wrsianom_grid(k) = 0
            awbset.wrsiclim_grid(k) = 0
            awbset.IsPermWilted_grid(k) = 0
            awbset.PermWiltDate_grid(k) = 0


        Next
        ' The bound is taken from pptIsAnnual alone, so petIsAnnual must be at least as long.
        For i As Integer = 0 To awbset.pptIsAnnual.GetUpperBound(0)

            awbset.pptIsAnnual(i) = False
            awbset.petIsAnnual(i) = False

        Next

    End Sub

    ''' <summary>
    ''' Resets the computed water-balance state for every cell, soil water included. It keeps lgp,
    ''' whc, mask, sosclim, sos and sosanom, and the lastCurrent PET/PPT markers, so another run can
    ''' reuse the loaded inputs. As in resetWB_grid, wrsi_grid is set to 100 and then to 0, and ends
    ''' at 0.
    ''' </summary>
    Public Sub resetWBcalcsdata_grid(ByRef awbset As WRSI.WaterBalanceGridDataSet)
        Dim aheader As gisTypes.BilHeader
        aheader = GetHeaderFromRegionSet(awbset.aRegionSet)
        Dim totcells As Integer = aheader.nrows * aheader.ncols
        For k As Integer = 0 To totcells - 1
            awbset.fracseason_grid(k) = 0
            awbset.percentSeason_grid(k) = 0
            awbset.swat_grid(k) = 0
            awbset.top15cm_swat_grid(k) = 0
            awbset.swi_grid(k) = 0
            awbset.swr_grid(k) = 0
            awbset.set_grid(k) = 0
            awbset.wrsi_grid(k) = 100
            awbset.maxSurplusWater(k) = 0
            awbset.maxWaterDeficit(k) = 0
            awbset.totalWaterDeficit(k) = 0
            awbset.totalSurplusWater(k) = 0
            awbset.totalSurplusWaterInitial(k) = 0
            awbset.totalWaterDeficitInitial(k) = 0
            awbset.totalSurplusWaterVeg(k) = 0
            awbset.totalWaterDeficitVeg(k) = 0
            awbset.totalSurplusWaterFlower(k) = 0
            awbset.totalWaterDeficitFlower(k) = 0
            awbset.totalSurplusWaterRipe(k) = 0
            awbset.totalWaterDeficitRipe(k) = 0
            awbset.totalAETflower(k) = 0
            awbset.totalAETinitial(k) = 0
            awbset.totalAETripe(k) = 0
            awbset.totalAETveg(k) = 0
            awbset.totalWRflower(k) = 0
            awbset.totalWRinitial(k) = 0
            awbset.totalWRripe(k) = 0
            awbset.totalWRveg(k) = 0
            awbset.wrsi_grid(k) = 0
            awbset.fracseason_grid(k) = 0
            awbset.percentSeason_grid(k) = 0
            awbset.swat_grid(k) = 0
            awbset.set_grid(k) = 0
            awbset.swi_grid(k) = 0
            awbset.swr_grid(k) = 0
            awbset.ppt_cube(k, 0) = 0
            awbset.pet_cube(k, 0) = 0
            awbset.wilting1_grid(k) = 0
            awbset.wilting2_grid(k) = 0
            awbset.wrsianom_grid(k) = 0
            awbset.wrsiclim_grid(k) = 0
            awbset.IsPermWilted_grid(k) = 0
            awbset.PermWiltDate_grid(k) = 0

        Next
        For i As Integer = 0 To awbset.pptIsAnnual.GetUpperBound(0)

            awbset.pptIsAnnual(i) = False
            awbset.petIsAnnual(i) = False

        Next
    End Sub


End Module
