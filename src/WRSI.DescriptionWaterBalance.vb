' Writes a plain-text description (.des) file that records the model settings behind one output
' grid, but only when the requested save moment matches where the run currently is.
' SaveDescriptionWaterBalance first uses saveWhen and the module's current, final and
' last-rainfall dekad and year values to decide whether this call writes anything. It then maps
' the image key to a grid array, a two-letter file code and a colour setting. Next it builds the
' .bil and .des paths from the output folder, prefix, year, dekad and code. Finally it fills the
' .des file from UserModelSettings, writing some blocks only for certain keys or settings.
Imports Ionic.Zip
Partial Module WRSI

    ''' <summary>
    ''' theimage selects the grid and its file code. saveWhen is "eos", "current" or "all", and it
    ''' decides both whether the call writes and which naming pattern it uses. Any other saveWhen
    ''' value leaves fWhere at 0, so the call writes nothing.
    ''' </summary>
    Public Sub SaveDescriptionWaterBalance(ByVal theimage As String, ByVal saveWhen As String)

        Dim linecolor, name2exp, timeScale As String
        ' The grids have different element types, so each key assigns only the array of its own
        ' type: Byte for the index, dekad and wilting grids, Double for the "aet" and "wr" grids,
        ' and Single for the deficit, surplus and per-stage totals.
        Dim layer(,) As Byte
        Dim layer2(,) As Double
        Dim layer3(,) As Int16
        Dim layer4(,) As Single
        Dim fWhere As Integer

        Dim NameofDes As String
        Dim NameofBil As String

        Dim MsgBoxStyle As MsgBoxStyle = MsgBoxStyle.Critical
        Dim header((nRows * nCols) - 1) As Byte
        Dim Interimheader((nRows * nCols) - 1) As Int16

        'Initialize Output surface to all zeros

        Dim flags As Int32
        Dim flagResults As Int32
        Dim TIMEto As String

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' fWhere is the write switch, where 0 means skip and 1 means write. It starts at 0 so that
        ' only a matching saveWhen branch can turn output on.
        fWhere = 0

        ' End-of-season output is written only on the call for the final dekad of the final year.
        ' Every earlier call with "eos" leaves fWhere at 0 and touches no files.
        If saveWhen = "eos" Then
            If currentDekad = finalDekad And currentYear = finalYear Then
                fWhere = 1
            End If
        End If
        ' "current" output is written only when the run reaches the dekad and year of the last
        ' available current rainfall, LastCurrentPPTdekad and LastCurrentPPTyear.
        If saveWhen = "current" Then
            If currentDekad = LastCurrentPPTdekad And currentYear = LastCurrentPPTyear Then
                fWhere = 1
            End If
        End If
        ' "all" writes on every call, so each dekad produces its own dated file.
        If saveWhen = "all" Then
            fWhere = 1
        End If

        If fWhere = 1 Then

            ' Each key is tested on its own, and because the key strings differ, at most one
            ' branch matches. That branch supplies the grid, the two-letter code that goes into
            ' the file name, and the colour setting.
            If theimage = "wrsianom" Then

                layer = wrsiaData
                name2exp = "er"
                linecolor = WRSIanomClr

            End If
            If theimage = "phen" Then

                layer = percentSeasonData
                name2exp = "dl"
                linecolor = phenClr

            End If
            If theimage = "wrsi" Then

                layer = wrsiData
                name2exp = "do"

                linecolor = WRSIClr

            End If

            If theimage = "sos" Then

                layer = sosData
                name2exp = "dt"
                linecolor = sosClr

            End If
            If theimage = "sosanom" Then

                layer = sosaData
                name2exp = "dd"
                linecolor = sosAnomClr

            End If

            If theimage = "sw" Then

                layer = swiData
                name2exp = "dw"
                linecolor = swiClr

            End If

            ' "aet" and "wr" are the only keys that fill the Double array.
            If theimage = "aet" Then

                layer2 = setData
                name2exp = "te"
                linecolor = aetClr

            End If

            If theimage = "wr" Then

                layer2 = swrData
                name2exp = "tr"
                linecolor = wrClr

            End If
            ' The totals and maxima for deficit and surplus share the Single array. Each has its
            ' own code and colour, for example "watdeftot" gives "td" and "watdefmax" gives "md".
            If theimage = "watdeftot" Then

                layer4 = totalWaterDeficit
                name2exp = "td"
                linecolor = wDefClr

            End If
            If theimage = "watdefmax" Then

                layer4 = maxWaterDeficit
                name2exp = "md"
                linecolor = wDefMaxClr

            End If
            If theimage = "watextot" Then

                layer4 = totalSurplusWater
                name2exp = "tx"
                linecolor = wSurClr

            End If
            If theimage = "watexmax" Then

                layer4 = maxSurplusWater
                name2exp = "mx"
                linecolor = wSurMaxClr

            End If
            ''Permanent Wilting
            If theimage = "wilting1" Then

                ' Both wilting keys reuse the start-of-season colour setting and differ only in
                ' grid and code ("w1", "w2").
                layer = Wilting1Data
                name2exp = "w1"
                linecolor = sosClr

            End If

            If theimage = "wilting2" Then

                layer = Wilting2Data
                name2exp = "w2"
                linecolor = sosClr

            End If

            '''Initial

            If theimage = "aetinitial" Then

                ' The per-stage keys (initial, vegetative, flowering, ripening) follow one scheme.
                ' The first letter of the code names the stage and the second names the quantity,
                ' for example "aetveg" gives "ve" and "watextotripe" gives "rx". Keys for the same
                ' quantity share one colour.
                layer4 = totalAETinital
                name2exp = "ie"
                linecolor = aetClr

            End If

            If theimage = "wrinitial" Then

                layer4 = totalWRinitial
                name2exp = "ir"
                linecolor = wrClr

            End If

            If theimage = "watdeftotinitial" Then

                layer4 = totalWaterDeficitInitial
                name2exp = "id"
                linecolor = wDefClr

            End If

            If theimage = "watextotinitial" Then

                layer4 = totalSurplusWaterInitial
                name2exp = "ix"
                linecolor = wSurClr

            End If
            '''Vegetative

            If theimage = "aetveg" Then

                layer4 = totalAETveg
                name2exp = "ve"
                linecolor = aetClr

            End If

            If theimage = "wrveg" Then

                layer4 = totalWRveg
                name2exp = "vr"
                linecolor = wrClr

            End If

            If theimage = "watdeftotveg" Then

                layer4 = totalWaterDeficitVeg
                name2exp = "vd"
                linecolor = wDefClr

            End If

            If theimage = "watextotveg" Then

                layer4 = totalSurplusWaterVeg
                name2exp = "vx"
                linecolor = wSurClr

            End If

            '''Flower

            If theimage = "aetflower" Then

                layer4 = totalAETflower
                name2exp = "fe"
                linecolor = aetClr

            End If

            If theimage = "wrflower" Then

                layer4 = totalWRflower
                name2exp = "fr"
                linecolor = wrClr

            End If

            If theimage = "watdeftotflower" Then

                layer4 = totalWaterDeficitFlower
                name2exp = "fd"
                linecolor = wDefClr

            End If

            If theimage = "watextotflower" Then

                layer4 = totalSurplusWaterFlower
                name2exp = "fx"
                linecolor = wSurClr

            End If

            '''Ripe
            If theimage = "aetripe" Then

                layer4 = totalAETripe
                name2exp = "re"
                linecolor = aetClr

            End If

            If theimage = "wrripe" Then

                layer4 = totalWRripe
                name2exp = "rr"
                linecolor = wrClr

            End If

            If theimage = "watdeftotripe" Then

                layer4 = totalWaterDeficitRipe
                name2exp = "rd"
                linecolor = wDefClr

            End If

            If theimage = "watextotripe" Then

                layer4 = totalSurplusWaterRipe
                name2exp = "rx"
                linecolor = wSurClr

            End If
            ' The dekad is zero-padded to two digits so that dated names have a fixed width: dekad
            ' 7 gives "07", while dekad 15 stays "15".
            If currentDekad < 10 Then
                TIMEto = "0" & currentDekad
            Else
                TIMEto = currentDekad
            End If
            ' Worked example with output folder F, prefix P, year 2010, dekad 7 and key "wrsi"
            ' (code "do"). "all" gives F\Pw201007do.des, and "current" adds "_c" to give
            ' F\Pw201007do_c.des. "eos" drops the dekad and uses initialYear instead of
            ' currentYear, giving F\Pw<initialYear>do_e.des. Only these three values can reach
            ' this point, because fWhere stays 0 otherwise, so NameofDes is always set before it
            ' is opened.
            If saveWhen = "all" Then

                NameofBil = Settings4Outputs.OutputFolder & "\" & Settings4Outputs.OutputPrefix & "w" & currentYear & TIMEto & name2exp & ".bil"

                NameofDes = Settings4Outputs.OutputFolder & "\" & Settings4Outputs.OutputPrefix & "w" & currentYear & TIMEto & name2exp & ".des"
            ElseIf saveWhen = "eos" Then

                NameofBil = Settings4Outputs.OutputFolder & "\" & Settings4Outputs.OutputPrefix & "w" & initialYear & name2exp & "_e.bil"

                NameofDes = Settings4Outputs.OutputFolder & "\" & Settings4Outputs.OutputPrefix & "w" & initialYear & name2exp & "_e.des"
            ElseIf saveWhen = "current" Then

                NameofBil = Settings4Outputs.OutputFolder & "\" & Settings4Outputs.OutputPrefix & "w" & currentYear & TIMEto & name2exp & "_c" & ".bil"

                NameofDes = Settings4Outputs.OutputFolder & "\" & Settings4Outputs.OutputPrefix & "w" & currentYear & TIMEto & name2exp & "_c" & ".des"
            End If

            Dim streamDes As IO.FileStream
            Dim writerDes As IO.StreamWriter

            ' FileMode.Create replaces any existing file of the same name. Rerunning the same
            ' dekad therefore overwrites the earlier description instead of appending to it.
            streamDes = New IO.FileStream(NameofDes, IO.FileMode.Create, IO.FileAccess.ReadWrite)

            writerDes = New IO.StreamWriter(streamDes)

            ''WRITE WRSI SPECIFIC SETTINGS


            writerDes.WriteLine("CropType " & Chr(34) & UserModelSettings.CropType & Chr(34))
            ' Each setting is written on its own line as a key, a space and its value. Text values
            ' that may contain spaces are wrapped in double quotes (Chr(34)), while Booleans and
            ' numbers are written bare.
            writerDes.WriteLine("TimeInterval " & Chr(34) & UserModelSettings.TimeInterval.ToString & Chr(34))
            writerDes.WriteLine("AnalysisRegion " & Chr(34) & UserModelSettings.AnalysisRegion & Chr(34))
            writerDes.WriteLine("UseDefaultMask " & UserModelSettings.UseDefaultMask)

            writerDes.WriteLine("MaskName " & UserModelSettings.MaskName)
            writerDes.WriteLine("LastCurrentPPTdekad " & LastCurrentPPTdekad)


            ' For "sos", "sosanom" and the two wilt keys named here, this block is skipped. Their
            ' files then carry only the general settings above, plus the start-of-season and
            ' climatology lines written after the block.
            If theimage <> "sos" And theimage <> "sosanom" And _
                theimage <> "wilt1" And theimage <> "wilt2" Then 'these files don't need analysis settings in their headers
                writerDes.WriteLine("StopAtCurrent " & UserModelSettings.StopAtCurrent)
                writerDes.WriteLine("StopAtEOS " & UserModelSettings.StopAtEOS)
                writerDes.WriteLine("StopAtSpecificDekad " & UserModelSettings.StopAtSpecificDekad)
                ' Dependent values are written only when their switch is True. A reader of the
                ' file must therefore treat DekadToStop and SimulatedCurrentDekad as optional
                ' lines.
                If UserModelSettings.StopAtSpecificDekad = True Then
                    writerDes.WriteLine("DekadToStop " & UserModelSettings.DekadToStop)
                End If

                writerDes.WriteLine("UseSimulatedCurrentDekad " & UserModelSettings.UseSimulatedCurrentDekad)
                If UserModelSettings.UseSimulatedCurrentDekad = True Then
                    writerDes.WriteLine("SimulatedCurrentDekad " & UserModelSettings.SimulatedCurrentDekad)
                End If

                writerDes.WriteLine("UseLGPtype " & LGPtypeToString(UserModelSettings.UseLGPtype))
                ' The growing-period length comes either from a file or from a fixed number of
                ' dekads, and IsLGPuseNumber decides which line is written, so exactly one of the
                ' two appears. If the configured file no longer exists, the key is still written,
                ' but with an empty value.
                If IsLGPuseNumber() = False Then
                    If IO.File.Exists(UserModelSettings.LGPfilename) = True Then
                        writerDes.WriteLine("LGPfilename " & Chr(34) & UserModelSettings.LGPfilename & Chr(34))
                    Else
                        writerDes.WriteLine("LGPfilename ")
                    End If
                End If
                If IsLGPuseNumber() = True Then
                    writerDes.WriteLine("LGPnumdekads " & UserModelSettings.LGPnumdekads)
                End If

                writerDes.WriteLine("UseCurrentPET " & UserModelSettings.UseCurrentPET)
                writerDes.WriteLine("UseCurrentPPT " & UserModelSettings.UseCurrentPPT)
                writerDes.WriteLine("UnbiasWhenDownloading " & UserModelSettings.UnbiasWhenDownloading)

                ''WRITE THE INITIAL YEARS LINE SO WE CAN CALCULATE ANOMALIES PROPERLY
                writerDes.Write("InitialYear ")
                ' InitialYears is read from index 1, so element 0 is never written. The values are
                ' separated by spaces and end with a trailing space: years 2001 and 2002 give
                ' "InitialYear 2001 2002 ". With an upper bound of 0, the line holds only the key.
                For i As Integer = 1 To UserModelSettings.InitialYears.GetUpperBound(0)
                    writerDes.Write(UserModelSettings.InitialYears(i) & " ")
                Next
                writerDes.WriteLine()

                writerDes.WriteLine("UseWHCtype " & WHCtypeToString(UserModelSettings.UseWHCtype))
                ' Water holding capacity follows the same pattern as the growing period: a quoted
                ' file name (blank if the file is missing) or the fixed value in WHCnum_mils,
                ' chosen by IsWHCuseNumber.
                If IsWHCuseNumber() = False Then
                    If IO.File.Exists(UserModelSettings.WHCfilename) = True Then
                        writerDes.WriteLine("WHCfilename " & Chr(34) & UserModelSettings.WHCfilename & Chr(34))
                    Else
                        writerDes.WriteLine("WHCfilename ")
                    End If
                End If
                If IsWHCuseNumber() = True Then
                    writerDes.WriteLine("WHCnum_mils " & UserModelSettings.WHCnum_mils)
                End If

                writerDes.WriteLine("EnablePermanentWilting " & UserModelSettings.PW_EnablePermanentWilting)
                If UserModelSettings.PW_EnablePermanentWilting = True Then
                    ' The group's settings sit between Begin and End lines and are indented four
                    ' spaces to show they belong to permanent wilting. The whole group appears
                    ' only when permanent wilting is enabled.
                    writerDes.WriteLine("Begin PermWiltcalcs")
                    writerDes.WriteLine("    PermanentWiltingIsFromSWI " & UserModelSettings.PWcalcset.PermanentWiltingIsFromSWI)
                    writerDes.WriteLine("    PermanentWiltingIsFromWRSI " & UserModelSettings.PWcalcset.PermanentWiltingIsFromWRSI)
                    writerDes.WriteLine("    PermanentWiltingIsFromPlantPhysiology " & UserModelSettings.PWcalcset.PermanentWiltingIsFromPlantPhysiology)
                    writerDes.WriteLine("    ThresholdValue " & UserModelSettings.PWcalcset.ThresholdValue)
                    writerDes.WriteLine("End PermWiltcalcs")
                End If

                Dim pathxx As String = ProgramSettingsFilesDirectory & "ShowPhotoPeriodMenu"

                ' The photoperiod line is written only when IsPhotoPeriodSensitive returns True;
                ' otherwise no photoperiod line appears.
                If IsPhotoPeriodSensitive() = True Then
                    writerDes.WriteLine("PhotoPeriodSensitive True")
                End If

            End If

            ' From here on, lines are written for every key, including the keys that skipped the
            ' analysis block.
            writerDes.WriteLine("UseSOStype " & SOStypeToString(UserModelSettings.UseSOStype))

            ' The start-of-season source is either a file, written quoted or blank if missing, or
            ' a fixed dekad, chosen by IsSOSuseNumber.
            If IsSOSuseNumber() = False Then
                If IO.File.Exists(UserModelSettings.SOSname) = True Then
                    writerDes.WriteLine("SOSname " & Chr(34) & UserModelSettings.SOSname & Chr(34))
                Else
                    writerDes.WriteLine("SOSname ")
                End If
            End If
            If IsSOSuseNumber() = True Then
                writerDes.WriteLine("SOSdekad " & UserModelSettings.SOSdekad)
            End If
            ' The offset line appears only when the offset is nonzero. A file without it therefore
            ' implies an offset of 0.
            If UserModelSettings.SOS_offset <> 0 Then
                writerDes.WriteLine("SOSoffset " & UserModelSettings.SOS_offset)
            End If

            If IsSOSuseCalculated() = True Then
                ' The start-of-season calculation group, with its rain, soil-moisture, restart and
                ' planting-dekad thresholds, is written only when IsSOSuseCalculated is True.
                writerDes.WriteLine("Begin SOScalcs")
                writerDes.WriteLine("    calcsUseRainThreshold " & UserModelSettings.SOScalcSet.calcsUseRainThreshold)
                writerDes.WriteLine("    Dekad1Threshold " & UserModelSettings.SOScalcSet.Dekad1Threshold)
                writerDes.WriteLine("    Dekad2plus3Threshold " & UserModelSettings.SOScalcSet.Dekad2plus3Threshold)
                writerDes.WriteLine("    calcsUseSWIthreshold " & UserModelSettings.SOScalcSet.calcsUseSWIthreshold)
                writerDes.WriteLine("    SoilMoistureThreshold " & UserModelSettings.SOScalcSet.SoilMoistureThreshold)
                writerDes.WriteLine("    IgnoreClimatology " & UserModelSettings.SOScalcSet.IgnoreClimatology)
                writerDes.WriteLine("    maxDeksEarly " & UserModelSettings.SOScalcSet.maxDeksEarly)
                writerDes.WriteLine("    maxDeksLate " & UserModelSettings.SOScalcSet.maxDeksLate)
                writerDes.WriteLine("    RestartCropWhenFailed " & UserModelSettings.SOScalcSet.RestartCropWhenFailed)
                writerDes.WriteLine("    useWRSIthresholdInsteadofSWIthresholdToRestart " & UserModelSettings.SOScalcSet.useWRSIthresholdInsteadofSWIthresholdToRestart)

                writerDes.WriteLine("    restartThresholdWithWRSI " & UserModelSettings.SOScalcSet.restartThresholdWithWRSI)
                writerDes.WriteLine("    restartThresholdWithSWI " & UserModelSettings.SOScalcSet.restartThresholdWithSWI)

                writerDes.WriteLine("    CropCanStillRestartWithinPctLGPthreshold " & UserModelSettings.SOScalcSet.CropCanStillRestartWithinPctLGPthreshold)
                writerDes.WriteLine("    ExcludeIncompleteAreasFromSOS " & UserModelSettings.SOScalcSet.ExcludeIncompleteAreasFromSOS)
                writerDes.WriteLine("    AcceptablePercentOfTotalSeasonalGrowth " & UserModelSettings.SOScalcSet.AcceptablePercentOfTotalSeasonalGrowth)
                writerDes.WriteLine("    UseNearestToDesiredPracticalPlantingDekad " & UserModelSettings.SOScalcSet.UseNearestToDesiredPracticalPlantingDekad)
                writerDes.WriteLine("    UseDesiredPlantingDekadOnly_IfValid " & UserModelSettings.SOScalcSet.UseDesiredPlantingDekadOnly_IfValid)
                writerDes.WriteLine("    DesiredPlantingDekad " & UserModelSettings.SOScalcSet.DesiredPlantingDekad)
                writerDes.WriteLine("End SOScalcs")
            End If

            ' ClimatologicalSOS is written only when the start of season is calculated and
            ' climatology is not ignored. ClimatologicalWRSI, by contrast, is written on every
            ' call that reaches this point.
            If IsSOSuseCalculated() = True Then
                If UserModelSettings.SOScalcSet.IgnoreClimatology = False Then
                    writerDes.WriteLine("ClimatologicalSOS " & UserModelSettings.UserRegionSet.sosClimName)
                End If
            End If
            writerDes.WriteLine("ClimatologicalWRSI " & UserModelSettings.UserRegionSet.wrsiClimName)

            ' Closing the writer flushes its buffered text and also closes the underlying
            ' FileStream. The .des file is complete only after this line runs.
            writerDes.Close()

        End If

    End Sub

End Module
