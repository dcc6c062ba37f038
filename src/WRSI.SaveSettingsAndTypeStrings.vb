' Reads the output-saving settings file into an OutputConfiguration, converts several enums to and
' from text, and runs one dekad of crop water balance for a single grid pixel. ReadSaveSettings
' parses comma-separated key lines, fills gaps with defaults and stores the result in
' Settings4Outputs. When the file is missing or fails to parse, it rewrites it through
' WriteDefaultSettingsForSavingOutputs and reads it again. Each FromString converter matches text
' case-insensitively and accepts the spelling its ToString partner writes.
' CalcWRSIfor1Pixel_forSOScalc carries soil water and seasonal totals from call to call in the
' wbset grids, so dekads must be processed in order for each pixel.
Imports System.IO

Partial Module WRSI

    ''' <summary>
    ''' The file name is appended to ProgramSettingsFilesDirectory by plain concatenation, so that
    ''' directory string must already end with a path separator.
    ''' </summary>
    Public Function ReadSaveSettings() As OutputConfiguration
        Dim fname As String = ProgramSettingsFilesDirectory + "GeoCLIM_WhatToSave.txt"
        Dim thisOutputConfig As New OutputConfiguration
        If File.Exists(fname) = True Then
            ' FileShare.ReadWrite lets the file be read even while another handle has it open for
            ' writing.
            Dim filestr As New FileStream(fname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim sr As StreamReader = New StreamReader(filestr)
            Dim s As String
            Dim defaultstring() As String
            Try
                While Not sr.EndOfStream
                    s = sr.ReadLine
                    defaultstring = s.Split(",")
                    ' Only lines with exactly three comma-separated fields are used, e.g. "wrsi,
                    ' current, true". Any other line, and any line whose first field matches no
                    ' case below, is skipped without error.
                    If IsNothing(defaultstring) = False _
                    AndAlso defaultstring.GetUpperBound(0) = 2 Then
                        ' Trimming here lets "wrsi , current , true" match as well as the compact
                        ' form.
                        For i = 0 To defaultstring.GetUpperBound(0)
                            defaultstring(i) = defaultstring(i).Trim
                        Next
                        ' These two flags are set by every three-field line whatever its key, so
                        ' they end up True whenever the file has at least one such line.
                        thisOutputConfig.SOS = True
                        thisOutputConfig.SOSanom = True
                        ' The first field picks the output and the second picks the current, eos
                        ' or all variant. The third is converted with CBool, and a value CBool
                        ' cannot convert throws into the Catch block below.
                        Select Case defaultstring(0).ToLower.Trim
                            Case "wrsi"
                                If defaultstring(1).ToLower = "current" Then
                                    thisOutputConfig.CurrentWRSI = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "eos" Then
                                    thisOutputConfig.ExtendedWRSI = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "all" Then
                                    thisOutputConfig.AllWRSI = CBool(defaultstring(2))
                                End If
                            Case "wrsianom"
                                If defaultstring(1).ToLower = "current" Then
                                    thisOutputConfig.CurrentWRSIanom = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "eos" Then
                                    thisOutputConfig.ExtendedWRSIanom = CBool(defaultstring(2))
                                End If
                            Case "phen"
                                If defaultstring(1).ToLower = "current" Then
                                    thisOutputConfig.CurrentPhenology = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "eos" Then
                                    thisOutputConfig.ExtendedPhenology = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "all" Then
                                    thisOutputConfig.AllPhenology = CBool(defaultstring(2))
                                End If
                            Case "sw"
                                If defaultstring(1).ToLower = "current" Then
                                    thisOutputConfig.CurrentSoilWaterIndex = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "eos" Then
                                    thisOutputConfig.ExtendedSoilWaterIndex = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "all" Then
                                    thisOutputConfig.AllSoilWaterIndex = CBool(defaultstring(2))
                                End If
                            Case "wr"
                                If defaultstring(1).ToLower = "current" Then
                                    thisOutputConfig.CurrentWaterReq = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "eos" Then
                                    thisOutputConfig.ExtendedWaterReq = CBool(defaultstring(2))
                                End If
                            Case "aet"
                                If defaultstring(1).ToLower = "current" Then
                                    thisOutputConfig.CurrentAET = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "eos" Then
                                    thisOutputConfig.ExtendedAET = CBool(defaultstring(2))
                                End If
                            Case "watdefmax"
                                If defaultstring(1).ToLower = "current" Then
                                    thisOutputConfig.CurrentWaterDefMax = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "eos" Then
                                    thisOutputConfig.ExtendedWaterDefMax = CBool(defaultstring(2))
                                End If
                            Case "watdeftot"
                                If defaultstring(1).ToLower = "current" Then
                                    thisOutputConfig.CurrentWaterDefTot = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "eos" Then
                                    thisOutputConfig.ExtendedWaterDefTot = CBool(defaultstring(2))
                                End If
                            Case "watexmax"
                                If defaultstring(1).ToLower = "current" Then
                                    thisOutputConfig.CurrentWaterSurplusMax = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "eos" Then
                                    thisOutputConfig.ExtendedWaterSurplusMax = CBool(defaultstring(2))
                                End If
                            Case "watextot"
                                If defaultstring(1).ToLower = "current" Then
                                    thisOutputConfig.CurrentWaterSurplusTot = CBool(defaultstring(2))
                                ElseIf defaultstring(1).ToLower = "eos" Then
                                    thisOutputConfig.ExtendedWaterSurplusTot = CBool(defaultstring(2))
                                End If
                            Case "cropstage"
                                If defaultstring(1).ToLower = "all" Then
                                    thisOutputConfig.AllCropStage = CBool(defaultstring(2))
                                End If
                            ' A third field of "false" clears AllDekadToSave. Any other value
                            ' turns it on and must convert with CInt, e.g. "dekadtosave, all, 12"
                            ' gives True and DekadToSave 12.
                            Case "dekadtosave"
                                If defaultstring(1).ToLower = "all" Then
                                    If defaultstring(2).ToLower = "false" Then
                                        thisOutputConfig.AllDekadToSave = CBool(defaultstring(2))
                                    Else
                                        thisOutputConfig.AllDekadToSave = True
                                        thisOutputConfig.DekadToSave = CInt(defaultstring(2))
                                    End If
                                End If
                            Case "exportoutput"
                                If defaultstring(1).ToLower = "all" Then
                                    thisOutputConfig.AllExportOutput = CBool(defaultstring(2))
                                End If
                            ' For the title, startup-maximize, folder, prefix and arcgiscompatible
                            ' keys the second field is ignored; only the third is read.
                            Case "showtitle"

                                thisOutputConfig.ShowTitle = CBool(defaultstring(2))
                            Case "showfulltitle"
                                thisOutputConfig.ShowFullTitle = CBool(defaultstring(2))
                            Case "titlefontname"
                                thisOutputConfig.TitleFontName = defaultstring(2)
                            Case "titlefontsize"
                                ' The size is rounded to one decimal place, e.g. "12.34" becomes
                                ' 12.3. Text that CDbl rejects throws into the Catch block.
                                thisOutputConfig.TitleFontSize = Math.Round(CDbl(defaultstring(2)), 1)
                            Case "titlefontstyle"
                                thisOutputConfig.TitleFontStyle = FontStyleFromString(defaultstring(2))
                            Case "startupsize"
                                ' This key reads both value fields: "startupsize, 1280, 1024"
                                ' gives width 1280 and height 1024.
                                thisOutputConfig.StartUpWidth = CInt(defaultstring(1))
                                thisOutputConfig.StartUpHeight = CInt(defaultstring(2))
                            Case "startupmaximize"
                                thisOutputConfig.MaximizeStartUp = CBool(defaultstring(2))
                            Case "outputfolder"
                                thisOutputConfig.OutputFolder = defaultstring(2)
                            Case "outputprefix"
                                thisOutputConfig.OutputPrefix = defaultstring(2)
                            Case "arcgiscompatible"
                                thisOutputConfig.OutputShortFileNames = CBool(defaultstring(2))
                            Case "keeptempfiles"
                                ' The second field is the on/off flag and the third is the integer
                                ' limit, e.g. "keeptempfiles, true, 5".
                                thisOutputConfig.KeepTempFiles = CBool(defaultstring(1))
                                thisOutputConfig.KeepTempFilesLimit = CInt(defaultstring(2))
                        End Select
                    End If
                End While
                ' Closing the StreamReader also closes the FileStream it wraps.
                sr.Close()
                ' Defaults replace settings the file did not supply, detected by an empty font
                ' name or a zero size.
                If thisOutputConfig.TitleFontName = "" Then
                    thisOutputConfig.TitleFontName = "Times New Roman"
                End If
                If thisOutputConfig.TitleFontSize = 0 Then
                    thisOutputConfig.TitleFontSize = CSng("10")
                End If
                If IsNothing(thisOutputConfig.TitleFontStyle) Then
                    thisOutputConfig.TitleFontStyle = CInt("Regular")
                End If
                ' A missing or zero window size falls back to 1024 by 768.
                If thisOutputConfig.StartUpWidth = 0 Then
                    thisOutputConfig.StartUpWidth = 1024
                End If
                If thisOutputConfig.StartUpHeight = 0 Then
                    thisOutputConfig.StartUpHeight = 768
                End If
                Settings4Outputs = thisOutputConfig
                Return thisOutputConfig
            Catch ex As Exception
                ' Any exception while parsing, such as CBool or CInt rejecting a value, discards
                ' the partial result. The file is then rewritten with defaults and read again, and
                ' this recursion ends only if the rewritten file parses without an exception.
                sr.Close()
                WriteDefaultSettingsForSavingOutputs()
                thisOutputConfig = ReadSaveSettings()
                Return thisOutputConfig
            End Try
        Else
            ' A missing file is created with default content, and the recursive call then finds it
            ' and parses it.
            WriteDefaultSettingsForSavingOutputs()
            thisOutputConfig = ReadSaveSettings()
            Return thisOutputConfig
        End If
    End Function

    ''' <summary>
    ''' Matching ignores case. Text that matches no case falls through and returns LGPtype's zero
    ''' value, and a Nothing argument throws on ToLower.
    ''' </summary>
    Public Function LGPtypeFromString(ByVal LGPtypeString As String) As LGPtype
        Select Case LGPtypeString.ToLower
            Case "default"
                Return LGPtype.Default_
            Case "file"
                Return LGPtype.File
            Case "numdekads"
                Return LGPtype.NumDekads
        End Select
    End Function
    ''' <summary>
    ''' Writes the spelling LGPtypeFromString accepts, so the two round-trip. A value outside the
    ''' three cases returns Nothing.
    ''' </summary>
    Public Function LGPtypeToString(ByVal aLGPtype As LGPtype) As String
        Select Case aLGPtype
            Case LGPtype.Default_
                Return "Default"
            Case LGPtype.File
                Return "File"
            Case LGPtype.NumDekads
                Return "NumDekads"
        End Select
    End Function
    ''' <summary>
    ''' Matching ignores case. Unmatched text returns WHCtype's zero value.
    ''' </summary>
    Public Function WHCtypeFromString(ByVal WHCtypeString As String) As WHCtype
        Select Case WHCtypeString.ToLower
            Case "default"
                Return WHCtype.Default_
            Case "file"
                Return WHCtype.File
            Case "millimeters"
                Return WHCtype.millimeters
        End Select
    End Function
    ''' <summary>
    ''' "millimeters" stays lowercase here, and WHCtypeFromString reads it back either way.
    ''' </summary>
    Public Function WHCtypeToString(ByVal aWHCtype As WHCtype) As String
        Select Case aWHCtype
            Case WHCtype.Default_
                Return "Default"
            Case WHCtype.File
                Return "File"
            Case WHCtype.millimeters
                Return "millimeters"
        End Select
    End Function
    ''' <summary>
    ''' Matching ignores case. Unmatched text returns SOStype's zero value.
    ''' </summary>
    Public Function SOStypeFromString(ByVal SOStypeString As String) As SOStype
        Select Case SOStypeString.ToLower
            Case "calculated"
                Return SOStype.Calculated
            Case "file"
                Return SOStype.File
            Case "climatological"
                Return SOStype.Climatological
            Case "dekad"
                Return SOStype.Dekad
        End Select
    End Function
    ''' <summary>
    ''' Output round-trips through SOStypeFromString. Values outside the four cases return Nothing.
    ''' </summary>
    Public Function SOStypeToString(ByVal aSOStype As SOStype) As String
        Select Case aSOStype
            Case SOStype.Calculated
                Return "Calculated"
            Case SOStype.File
                Return "File"
            Case SOStype.Climatological
                Return "Climatological"
            Case SOStype.Dekad
                Return "Dekad"
        End Select
    End Function
    ''' <summary>
    ''' Used by ReadSaveSettings for the titlefontstyle key. Unmatched text returns FontStyle's zero
    ''' value.
    ''' </summary>
    Public Function FontStyleFromString(ByVal aFontStyleString As String) As FontStyle
        Select Case aFontStyleString.ToLower
            Case "bold"
                Return FontStyle.Bold
            Case "italic"
                Return FontStyle.Italic
            Case "regular"
                Return FontStyle.Regular
            Case "strikeout"
                Return FontStyle.Strikeout
            Case "underline"
                Return FontStyle.Underline
        End Select
    End Function
    ''' <summary>
    ''' Only single styles are matched, so a combination of styles matches no case and returns
    ''' Nothing.
    ''' </summary>
    Public Function FontStyleToString(ByVal aFontStyle As FontStyle) As String
        Select Case aFontStyle
            Case FontStyle.Bold
                Return "Bold"
            Case FontStyle.Italic
                Return "Italic"
            Case FontStyle.Regular
                Return "Regular"
            Case FontStyle.Strikeout
                Return "Strikeout"
            Case FontStyle.Underline
                Return "Underline"
        End Select
    End Function

    ''' <summary>
    ''' Advances the water balance of pixel k by one dekad, adekad, and updates its soil water,
    ''' accumulated requirement and actual ET, WRSI and status code in wbset. startDekad anchors the
    ''' column index into the rainfall and PET cubes and the year used for SOS dates.
    ''' </summary>
    Public Sub CalcWRSIfor1Pixel_forSOScalc(ByVal k As Integer, ByVal adekad As DekDate, _
          ByRef wbset As WaterBalanceGridDataSet, ByVal startDekad As DekDate)
        Dim IASS As Boolean
        Dim PPT As Boolean
        Dim currentYear As Integer
        IASS = True
        PPT = False
        Dim _ppt, _pet As Single
        Dim aeti As Single
        Dim aeti2 As Single
        Dim FracSeason As Single
        Dim KcTemp As Single
        Dim RootDepth As Single
        Dim SoilWaterUpperLimit As Single
        Dim SoilWaterLowerLimit As Single
        Dim ER_Max As Single
        Dim SWI_i As Single
        Dim RWR_i As Single
        Dim RWR, RR As Double
        Dim WREP_i As Double
        Dim AET As Single
        Dim WateExcess As Double
        Dim PercentSeason As Integer

        Dim diff As Integer
        Dim Dekad As Integer

        Dim COM As Integer


        ' The cube column is the value Subtract2Dekads(adekad, startDekad) returns, plus 6. A
        ' difference of 3 reads column 9.
        Dekad = DateFunctions.Subtract2Dekads(adekad, startDekad) + 6
        _pet = wbset.pet_cube(k, Dekad)

        'initialize grid to blank
        If wbset.ppt_cube(k, Dekad) < 0 Or wbset.pet_cube(k, Dekad) < 0 Then
            ' A negative rainfall or PET value zeroes LGP, WHC and mask. This fails the test
            ' below, so no balance runs, and the zeroed values stay in wbset for later calls.
            wbset.lgp_grid(k) = 0
            wbset.whc_grid(k) = 0
            wbset.mask_grid(k) = 0
        End If
        ' The balance needs positive LGP and WHC, the latter also because it is a divisor below,
        ' and PET above zero.
        If wbset.lgp_grid(k) > 0 And wbset.whc_grid(k) > 0 And _pet > 0 Then

            PercentSeason = wbset.sos_grid(k)
            ' The SOS grid value is passed to percentSeasonFull together with the LGP and dates.
            ' The returned fraction, or a negative flag, is kept in fracseason_grid.
            FracSeason = percentSeasonFull(PercentSeason, startDekad, CInt(wbset.lgp_grid(k)), wbset, adekad)
            wbset.fracseason_grid(k) = FracSeason

            Dim _percentSeason As Single
            ' Flags -1 and -2 map to 210 percent and -3 maps to 200. Other values are scaled, so
            ' 0.45 gives 45.
            If FracSeason = -1 Then
                _percentSeason = 210
            ElseIf FracSeason = -2 Then
                _percentSeason = 210
            ElseIf FracSeason = -3 Then
                _percentSeason = 200
            Else
                _percentSeason = FracSeason * 100
            End If
            ' Negative fractions clamp to 0, while exactly 0 is stored as 1.
            If _percentSeason < 0 Then _percentSeason = 0
            If FracSeason = 0 Then _percentSeason = 1
            wbset.percentSeason_grid(k) = _percentSeason

            ' Fractions from -1 upward run the balance, so flags -2 and -3 leave the soil water
            ' untouched.
            If FracSeason >= -1 Then

                KcTemp = kcfactor(FracSeason)
                RootDepth = rootfunction(FracSeason)

                ER_Max = wbset.whc_grid(k)

                ' Below this stress threshold, a share of WHC set by root depth and crop_kp,
                ' evapotranspiration is reduced in proportion to the water present.
                SoilWaterLowerLimit = wbset.whc_grid(k) * RootDepth * crop_kp
                ' Water available this dekad is the carried-over soil water plus this dekad's
                ' rainfall.
                SoilWaterUpperLimit = wbset.swat_grid(k) + wbset.ppt_cube(k, Dekad)


                ' The dekad is split into two steps. Each demands PET times Kc, and each is capped
                ' at the water left when it starts.
                If SoilWaterUpperLimit >= SoilWaterLowerLimit Then

                    aeti = _pet * KcTemp
                    If aeti > SoilWaterUpperLimit Then
                        aeti = SoilWaterUpperLimit
                    End If
                    SoilWaterUpperLimit = SoilWaterUpperLimit - aeti
                    If SoilWaterUpperLimit >= SoilWaterLowerLimit Then
                        aeti2 = _pet * KcTemp
                        If aeti2 > SoilWaterUpperLimit Then
                            aeti2 = SoilWaterUpperLimit
                        End If
                    Else
                        If SoilWaterUpperLimit < SoilWaterLowerLimit And SoilWaterUpperLimit > 0 Then
                            ' Under stress the demand scales linearly. With 10 mm left, a
                            ' threshold of 25 and a demand of 40, aeti2 is 10/25*40 = 16, then
                            ' capped to 10.
                            aeti2 = SoilWaterUpperLimit / SoilWaterLowerLimit * _pet * KcTemp
                            If aeti2 > SoilWaterUpperLimit Then
                                aeti2 = SoilWaterUpperLimit
                            End If
                        Else
                            aeti2 = 0
                        End If
                    End If
                Else
                    ' The whole dekad starts under stress, so both steps use the proportional
                    ' reduction.
                    aeti = SoilWaterUpperLimit / SoilWaterLowerLimit * _pet * KcTemp
                    If aeti > SoilWaterUpperLimit Then
                        aeti = SoilWaterUpperLimit
                    End If
                    SoilWaterUpperLimit = SoilWaterUpperLimit - aeti

                    If SoilWaterUpperLimit > 0 Then
                        aeti2 = SoilWaterUpperLimit / SoilWaterLowerLimit * _pet * KcTemp
                        If aeti2 > SoilWaterUpperLimit Then
                            aeti2 = SoilWaterUpperLimit
                        End If
                    Else
                        aeti2 = 0
                    End If
                End If

                ' Dekad actual ET is the crop_c1/crop_c2-weighted combination of the two steps.
                AET = (crop_c1 * aeti + crop_c2 * aeti2)
                ' Soil water is recomputed from the starting values rather than the step
                ' remainders, so the weighted AET is what is removed.
                SoilWaterUpperLimit = wbset.swat_grid(k) + wbset.ppt_cube(k, Dekad) - AET

                WateExcess = 0

                ' Water above WHC counts as surplus in WateExcess and soil water is held at WHC.
                ' Negative values clamp to 0.
                If SoilWaterUpperLimit > ER_Max Then
                    WateExcess = SoilWaterUpperLimit - ER_Max
                    SoilWaterUpperLimit = ER_Max
                Else
                    If SoilWaterUpperLimit < 0 Then
                        SoilWaterUpperLimit = 0
                    End If
                End If

                If FracSeason >= 0 Then

                    wbset.swat_grid(k) = SoilWaterUpperLimit
                    ' The soil water index is a percentage of WHC. Since swat is clamped to WHC it
                    ' stays within 0..100 and fits a byte.
                    wbset.swi_grid(k) = CByte(100 * wbset.swat_grid(k) / wbset.whc_grid(k))

                    ' In season, requirement (PET*Kc) and actual ET accumulate across dekads in
                    ' swr_grid and set_grid.
                    RWR = wbset.swr_grid(k) + _pet * KcTemp
                    RR = wbset.set_grid(k) + AET
                    wbset.swr_grid(k) = RWR
                    wbset.set_grid(k) = RR
                    ' The top-15cm water is 15 percent of soil water plus this dekad's AET.
                    wbset.top15cm_swat_grid(k) = (wbset.swat_grid(k) + AET) * 15 / 100

                    ' WRSI is left unchanged when the requirement total is 1 or less or either
                    ' total exceeds 10000. Otherwise it is the actual/required ratio capped at
                    ' 100, e.g. 150 of 200 gives 75.
                    If RWR <= 1 Or RWR > 10000 Or RR > 10000 Then
                    ElseIf RR > RWR Then
                        wbset.wrsi_grid(k) = 100
                    Else
                        wbset.wrsi_grid(k) = CByte(100 * RR / RWR)
                    End If

                    WREP_i = AET - _pet * KcTemp

                Else
                    ' Before the season, a simple bucket of rainfall minus PET*Kc is used, clamped
                    ' to 0..WHC, and both totals reset so the season accumulates from zero.
                    wbset.swat_grid(k) = wbset.swat_grid(k) + wbset.ppt_cube(k, Dekad) - wbset.pet_cube(k, Dekad) * KcTemp
                    wbset.swr_grid(k) = 0
                    wbset.set_grid(k) = 0
                    If wbset.swat_grid(k) > wbset.whc_grid(k) Then
                        wbset.swat_grid(k) = wbset.whc_grid(k)
                    ElseIf wbset.swat_grid(k) < 0 Then
                        wbset.swat_grid(k) = 0
                    End If
                    wbset.swi_grid(k) = CByte(100 * wbset.swat_grid(k) / wbset.whc_grid(k))
                    ' Pre-season top-15cm water adds back PET*Kc where the in-season branch adds
                    ' AET.
                    wbset.top15cm_swat_grid(k) = (wbset.swat_grid(k) + wbset.pet_cube(k, Dekad) * KcTemp) * 15 / 100
                End If
            End If
        End If

        ' These codes are set after the balance and override any WRSI computed above: sos 0 gives
        ' 255, and sos 50 or 60 gives 253.
        If wbset.sos_grid(k) = 0 Then
            wbset.wrsi_grid(k) = 255
        ElseIf wbset.sos_grid(k) = 50 Or wbset.sos_grid(k) = 60 Then
            wbset.wrsi_grid(k) = 253
        ElseIf wbset.wrsi_grid(k) = 255 Then 'test to see if at the start of the season (start dekad = sos dekad)
            ' An SOS dekad number below the region's initial dekad belongs to the following
            ' calendar year. With initialDekad 10 and sos 5, the year is startDekad.Year + 1.
            If wbset.sos_grid(k) < wbset.aRegionSet.initialDekad Then
                currentYear = startDekad.Year + 1
            Else
                currentYear = startDekad.Year
            End If
            Dim sosdekad As DekDate = DateFunctions.EK2YMK(wbset.sos_grid(k), currentYear)
            diff = DateFunctions.Subtract2Dekads(adekad, sosdekad)
            ' A negative difference between adekad and the SOS date sets 254 on a pixel still
            ' coded 255.
            If diff < 0 Then
                wbset.wrsi_grid(k) = 254
            End If
        End If

        ' Running after the block above, this can replace the 253 given to sos 60 with 254, using
        ' the climatological SOS and the same year rule. Climatological values of 60 or 0 are
        ' excluded.
        If wbset.sos_grid(k) = 60 Then 'if this is a calculated SOS pixel NOT in the cropping season then code it as off crop season
            If wbset.sosclim_grid(k) < wbset.aRegionSet.initialDekad Then
                currentYear = startDekad.Year + 1
            Else
                currentYear = startDekad.Year
            End If
            Dim sosclimdekad As DekDate = DateFunctions.EK2YMK(wbset.sosclim_grid(k), currentYear)
            diff = DateFunctions.Subtract2Dekads(adekad, sosclimdekad)
            If diff < 0 And wbset.sosclim_grid(k) <> 60 And wbset.sosclim_grid(k) <> 0 Then
                wbset.wrsi_grid(k) = 254
            End If
        End If
    End Sub

End Module
