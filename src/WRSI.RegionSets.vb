' Writes the current model settings to a keyword-per-line description file, reads comma-separated
' region definition files into RegionSet values, checks that a region's mask covers it, and
' prepares the settings files at start-up. ReadARegion finds a region's file path in regionList by
' case-insensitive name and passes it to readToARegionSet; the overload that takes an error array
' then runs CheckRegionSetForDataErrors on the result. readUserAndSaveSettings ties these
' together: it can force a region choice, load that region into UserModelSettings, and write a
' default map settings file from the region's map list. UserModelSettings, regionList,
' ProgramSettingsFilesDirectory and the nCols/nRows grid size are module-level state shared across
' these routines.
Imports gisfunctions

Partial Module WRSI
#Region "Variable Declarations"




#End Region

    ''' <summary>
    ''' Writes one keyword and its value per line. String values are wrapped in double quotes with
    ''' Chr(34). When IsSOStypeFile is True, only the header lines, the SOS section and the
    ''' climatology names are written. Several lines appear only when their switch is set, so
    ''' anything reading this file must accept missing keys.
    ''' </summary>
    Public Sub SaveDescriptionWaterBalance(ByVal fname As String, ByVal IsSOStypeFile As Boolean)
        'Save it to file here
        Dim Sfilename As String = IO.Path.ChangeExtension(fname, ".des")
        Dim typeOfMessage As MsgBoxStyle = MsgBoxStyle.Critical
        ' The stream is opened before the Try. If opening fails, the exception goes to the caller
        ' and there is no writer to close.
        Dim fs As New System.IO.FileStream(Sfilename, IO.FileMode.Create, IO.FileAccess.ReadWrite)
        Dim sw As New System.IO.StreamWriter(fs)
        Try

        sw.WriteLine("CropType " & Chr(34) & UserModelSettings.CropType & Chr(34))
        sw.WriteLine("TimeInterval " & Chr(34) & UserModelSettings.TimeInterval.ToString & Chr(34))
        sw.WriteLine("AnalysisRegion " & Chr(34) & UserModelSettings.AnalysisRegion & Chr(34))
        sw.WriteLine("UseDefaultMask " & UserModelSettings.UseDefaultMask)
        sw.WriteLine("MaskName " & UserModelSettings.MaskName)
        ' LastCurrentPPTdekad is module-level state, not part of UserModelSettings, and it is
        ' written for both kinds of file.
        sw.WriteLine("LastCurrentPPTdekad " & LastCurrentPPTdekad)      'Added to model "description" files here

        If IsSOStypeFile = False Then
            sw.WriteLine("StopAtCurrent " & UserModelSettings.StopAtCurrent)
            sw.WriteLine("StopAtEOS " & UserModelSettings.StopAtEOS)
            sw.WriteLine("StopAtSpecificDekad " & UserModelSettings.StopAtSpecificDekad)
            ' DekadToStop is written only when stopping at a specific dekad, and
            ' SimulatedCurrentDekad only when the simulated dekad is used.
            If UserModelSettings.StopAtSpecificDekad = True Then
                sw.WriteLine("DekadToStop " & UserModelSettings.DekadToStop)
            End If
            sw.WriteLine("UseSimulatedCurrentDekad " & UserModelSettings.UseSimulatedCurrentDekad)
            If UserModelSettings.UseSimulatedCurrentDekad = True Then
                sw.WriteLine("SimulatedCurrentDekad " & UserModelSettings.SimulatedCurrentDekad)
            End If
            sw.WriteLine("UseLGPtype " & LGPtypeToString(UserModelSettings.UseLGPtype))

            ' IsLGPuseNumber chooses between writing a file name and writing a dekad count. If the
            ' named file no longer exists, the keyword is written with an empty value instead of
            ' the path.
            If IsLGPuseNumber() = False Then
                If IO.File.Exists(UserModelSettings.LGPfilename) Then
                    sw.WriteLine("LGPfilename " & Chr(34) & UserModelSettings.LGPfilename & Chr(34))
                Else
                    sw.WriteLine("LGPfilename ")
                End If
            End If
            If IsLGPuseNumber() = True Then
                sw.WriteLine("LGPnumdekads " & UserModelSettings.LGPnumdekads)
            End If

            sw.WriteLine("UseCurrentPET " & UserModelSettings.UseCurrentPET)
            sw.WriteLine("UseCurrentPPT " & UserModelSettings.UseCurrentPPT)
            sw.WriteLine("UnbiasWhenDownloading " & UserModelSettings.UnbiasWhenDownloading)


            sw.Write("InitialYear ")
            ' The loop starts at 1, so element 0 of InitialYears is never written. All years go on
            ' one line separated by spaces; an upper bound of 3 writes "InitialYear y1 y2 y3 "
            ' with a trailing space.
            For i As Integer = 1 To UserModelSettings.InitialYears.GetUpperBound(0)
                sw.Write(UserModelSettings.InitialYears(i) & " ")
            Next
            sw.WriteLine()

            sw.WriteLine("UseWHCtype " & WHCtypeToString(UserModelSettings.UseWHCtype))

            ' Follows the same pattern as the LGP lines: a quoted file name, or an empty value if
            ' the file is missing, or the WHCnum_mils number when IsWHCuseNumber is True.
            If IsWHCuseNumber() = False Then
                If IO.File.Exists(UserModelSettings.WHCfilename) Then
                    sw.WriteLine("WHCfilename " & Chr(34) & UserModelSettings.WHCfilename & Chr(34))
                Else
                    sw.WriteLine("WHCfilename ")
                End If
            End If
            If IsWHCuseNumber() = True Then
                sw.WriteLine("WHCnum_mils " & UserModelSettings.WHCnum_mils)
            End If
            sw.WriteLine("EnablePermanentWilting " & UserModelSettings.PW_EnablePermanentWilting)
            ' The permanent wilting details are written as an indented block between "Begin
            ' PermWiltcalcs" and "End PermWiltcalcs", and only when the feature is enabled.
            If (UserModelSettings.PW_EnablePermanentWilting = True) Then
                sw.WriteLine("Begin PermWiltcalcs")
                sw.WriteLine("    PermanentWiltingIsFromSWI " & UserModelSettings.PWcalcset.PermanentWiltingIsFromSWI)
                sw.WriteLine("    PermanentWiltingIsFromWRSI " & UserModelSettings.PWcalcset.PermanentWiltingIsFromWRSI)
                sw.WriteLine("    PermanentWiltingIsFromPlantPhysiology " & UserModelSettings.PWcalcset.PermanentWiltingIsFromPlantPhysiology)
                sw.WriteLine("    ThresholdValue " & UserModelSettings.PWcalcset.ThresholdValue)
                sw.WriteLine("End PermWiltcalcs")
            End If
            Dim pd_settings_fName As String = ProgramSettingsFilesDirectory & "ShowPhotoPeriodMenu"

            ' The PhotoPeriodSensitive line is written only when sensitive; otherwise no line
            ' appears at all.
            If IsPhotoPeriodSensitive() = True Then
                sw.WriteLine("PhotoPeriodSensitive True")
            End If
        End If
        ' The SOS section below is written for both kinds of file.
        sw.WriteLine("UseSOStype " & SOStypeToString(UserModelSettings.UseSOStype))

        If IsSOSuseNumber() = False Then
            If IO.File.Exists(UserModelSettings.SOSname) Then
                sw.WriteLine("SOSname " & Chr(34) & UserModelSettings.SOSname & Chr(34))
            Else
                sw.WriteLine("SOSname ")
            End If
        End If

        If IsSOSuseNumber = True Then
            sw.WriteLine("SOSdekad " & UserModelSettings.SOSdekad)
        End If

        ' The SOSoffset line is left out when the offset is zero.
        If UserModelSettings.SOS_offset <> 0 Then
            sw.WriteLine("SOSoffset " & UserModelSettings.SOS_offset)
        End If

        ' The SOS calculation parameters are written as a Begin/End block only when the start of
        ' season is calculated.
        If IsSOSuseCalculated() = True Then
            sw.WriteLine("Begin SOScalcs")
            sw.WriteLine("    calcsUseRainThreshold " & UserModelSettings.SOScalcSet.calcsUseRainThreshold)
            sw.WriteLine("    Dekad1Threshold " & UserModelSettings.SOScalcSet.Dekad1Threshold)
            sw.WriteLine("    Dekad2plus3Threshold " & UserModelSettings.SOScalcSet.Dekad2plus3Threshold)
            sw.WriteLine("    calcsUseSWIthreshold " & UserModelSettings.SOScalcSet.calcsUseSWIthreshold)
            sw.WriteLine("    SoilMoistureThreshold " & UserModelSettings.SOScalcSet.SoilMoistureThreshold)

            sw.WriteLine("    IgnoreClimatology " & UserModelSettings.SOScalcSet.IgnoreClimatology)
            sw.WriteLine("    maxDeksEarly " & UserModelSettings.SOScalcSet.maxDeksEarly)
            sw.WriteLine("    maxDeksLate " & UserModelSettings.SOScalcSet.maxDeksLate)
            sw.WriteLine("    RestartCropWhenFailed " & UserModelSettings.SOScalcSet.RestartCropWhenFailed)
            sw.WriteLine("    useWRSIthresholdInsteadofSWIthresholdToRestart " & UserModelSettings.SOScalcSet.useWRSIthresholdInsteadofSWIthresholdToRestart)
            sw.WriteLine("    restartThresholdWithWRSI " & UserModelSettings.SOScalcSet.restartThresholdWithWRSI)
            sw.WriteLine("    restartThresholdWithSWI " & UserModelSettings.SOScalcSet.restartThresholdWithSWI)
            sw.WriteLine("    CropCanStillRestartWithinPctLGPthreshold " & UserModelSettings.SOScalcSet.CropCanStillRestartWithinPctLGPthreshold)
            sw.WriteLine("    ExcludeIncompleteAreasFromSOS " & UserModelSettings.SOScalcSet.ExcludeIncompleteAreasFromSOS)
            sw.WriteLine("    AcceptablePercentOfTotalSeasonalGrowth " & UserModelSettings.SOScalcSet.AcceptablePercentOfTotalSeasonalGrowth)
            sw.WriteLine("    UseNearestToDesiredPracticalPlantingDekad " & UserModelSettings.SOScalcSet.UseNearestToDesiredPracticalPlantingDekad)
            sw.WriteLine("    UseDesiredPlantingDekadOnly_IfValid " & UserModelSettings.SOScalcSet.UseDesiredPlantingDekadOnly_IfValid)
            sw.WriteLine("    DesiredPlantingDekad " & UserModelSettings.SOScalcSet.DesiredPlantingDekad)
            sw.WriteLine("End SOScalcs")
        End If
        ' ClimatologicalSOS is written only for a calculated start of season that does not ignore
        ' climatology. ClimatologicalWRSI, below, is always written.
        If IsSOSuseCalculated() = True Then

            If UserModelSettings.SOScalcSet.IgnoreClimatology = False Then
                sw.WriteLine("ClimatologicalSOS " & UserModelSettings.UserRegionSet.sosClimName)
            End If
        End If
        sw.WriteLine("ClimatologicalWRSI " & UserModelSettings.UserRegionSet.wrsiClimName)

        Finally
            ' Closing the StreamWriter flushes its buffered text and also closes the FileStream
            ' underneath it.
            sw.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Copies element by element over indexes (col, row), using the module's nCols and nRows. Both
    ''' arrays must be at least nCols by nRows. The destination is passed ByVal, but because arrays
    ''' are reference types the caller's array is the one filled.
    ''' </summary>
    Public Sub CopyByteImage(ByVal CopyFromArray(,) As Byte, ByVal CopyToArray(,) As Byte)
        For col As Integer = 0 To nCols - 1
            For row As Integer = 0 To nRows - 1
                CopyToArray(col, row) = CopyFromArray(col, row)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Maps an image keyword to a two-letter code by exact, case-sensitive comparison. Every If is
    ''' evaluated, and the keywords are all distinct, so at most one of them matches. An unmatched
    ''' keyword returns Nothing.
    ''' </summary>
    Public Function getImgType(ByVal theImage As String) As String
        Dim thesubName As String
        If theImage = "wrsianom" Then thesubName = "er"
        If theImage = "phen" Then thesubName = "dl"
        If theImage = "wrsi" Then thesubName = "do"
        If theImage = "sos" Then thesubName = "dt"
        If theImage = "sosanom" Then thesubName = "dd"
        If theImage = "sw" Then thesubName = "dw"

        '''''''Actual evapotranspiration""""""""""
        If theImage = "aet" Then thesubName = "te"
        If theImage = "wr" Then thesubName = "tr"
        If theImage = "watdeftot" Then thesubName = "td"
        If theImage = "watdefmax" Then thesubName = "md"
        If theImage = "watextot" Then thesubName = "tx"
        If theImage = "watexmax" Then thesubName = "mx"

        '''''''''Actual evapotranspiration initial""""""""
        If theImage = "aetinitial" Then thesubName = "ie"
        If theImage = "wrinitial" Then thesubName = "ir"
        If theImage = "watdeftotinitial" Then thesubName = "id"
        If theImage = "watextotinitial" Then thesubName = "ix"

        ''''''Actual evapotranspiration for vegetive stage""""""""""
        If theImage = "aetveg" Then thesubName = "ve"
        If theImage = "wrveg" Then thesubName = "vr"
        If theImage = "watdeftotveg" Then thesubName = "vd"
        If theImage = "watextotveg" Then thesubName = "vx"

        '''''''Actual evapotranspiration for flowering stage""""""""
        If theImage = "aetflower" Then thesubName = "fe"
        If theImage = "wrflower" Then thesubName = "fr"
        If theImage = "watdeftotflower" Then thesubName = "fd"
        If theImage = "watextotflower" Then thesubName = "fx"

        '''''''Actual evapotranspiration for ripening stage"""""""""
        If theImage = "aetripe" Then thesubName = "re"
        If theImage = "wrripe" Then thesubName = "rr"
        If theImage = "watdeftotripe" Then thesubName = "rd"
        If theImage = "watextotripe" Then thesubName = "rx"

        Return thesubName
    End Function

    ''' <summary>
    ''' Uses floating-point division, and CInt rounds halves to even. For 4: 2 - 2 = 0, giving True.
    ''' For 5: 2.5 - 2 = 0.5, giving False. For 7: 3.5 - 4 = -0.5, giving False. With no As clause,
    ''' the function returns a boxed Boolean typed as Object.
    ''' </summary>
    Public Function IsEven(ByVal aVal As Integer)
        If aVal / 2 - CInt(aVal / 2) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Fills the function's implicit return value field by field from "keyword, value" lines.
    ''' Keywords are matched case-insensitively and unknown keywords are ignored. A non-numeric
    ''' value in a numeric field makes the CType conversion throw.
    ''' </summary>
    Public Function readToARegionSet(ByVal aFn As String, ByVal aRegion As String) As RegionSet
        Dim f As Integer = 0
        Dim aLine As String
        Dim thelinesplit() As String
        Dim freelun As Integer

        freelun = FreeFile()
        FileOpen(freelun, aFn, OpenMode.Input)
        Try
        Do Until EOF(freelun)
            aLine = LineInput(freelun)
            ' Splitting on commas means a value stops at the next comma. For example, a
            ' description containing a comma keeps only its first part.
            thelinesplit = aLine.Split(New [Char]() {","c})
            ' RegionName is set inside the loop, so an empty file leaves it unset.
            readToARegionSet.RegionName = aRegion
            Select Case thelinesplit(0).ToLower
                Case "description"
                    readToARegionSet.RegionDescription = LTrim(thelinesplit(1))
                Case "minlat"
                    ' Coordinates and pixel sizes are rounded to five decimals, so "12.3456789" is
                    ' stored as 12.34568.
                    readToARegionSet.minLat = Math.Round(CType(thelinesplit(1), Double), 5)
                Case "maxlat"
                    readToARegionSet.maxLat = Math.Round(CType(thelinesplit(1), Double), 5)
                Case "minlon"
                    readToARegionSet.minLon = Math.Round(CType(thelinesplit(1), Double), 5)
                Case "maxlon"
                    readToARegionSet.maxLon = Math.Round(CType(thelinesplit(1), Double), 5)
                Case "pixellat"
                    readToARegionSet.PixelLat = Math.Round(CType(thelinesplit(1), Double), 5)
                Case "pixellon"
                    readToARegionSet.PixelLon = Math.Round(CType(thelinesplit(1), Double), 5)
                Case "initialdekad"
                    readToARegionSet.initialDekad = CType(thelinesplit(1), Integer)
                Case "finaldekad"
                    readToARegionSet.finalDekad = CType(thelinesplit(1), Integer)

                Case "maskname"
                    readToARegionSet.defaultMaskName = LTrim(thelinesplit(1))
                Case "defaultsosclr"
                    readToARegionSet.defaultSOSclr = LTrim(thelinesplit(1))
                Case "defaultmapfile"     'This can be more than one 
                    ' f starts at 0 and is incremented before use. Map entries therefore occupy
                    ' index 1 upward and index 0 stays unused; the map settings loop in
                    ' readUserAndSaveSettings also starts at 1. MapGraphics likewise uses only
                    ' index 1.
                    f += 1
                    ReDim Preserve readToARegionSet.defaultMapFile(f)
                    ReDim Preserve readToARegionSet.defaultMapFile(f).MapGraphics(1)
                    readToARegionSet.defaultMapFile(f).MapFileName = LTrim(thelinesplit(1))
                    readToARegionSet.defaultMapFile(f).FileNameRef = IO.Path.GetFileNameWithoutExtension(LTrim(thelinesplit(1)))
                    ' SetOtherMapGraphicsForOverlay runs before the line style fields are
                    ' assigned, so the values set below take effect after it.
                    SetOtherMapGraphicsForOverlay(readToARegionSet.defaultMapFile(f))
                    ' Six fields are keyword, file, thickness, red, green and blue, and a seventh
                    ' adds a display name stored untrimmed. For example, "defaultmapfile,
                    ' roads.shp, 2, 255, 0, 0" gives a red line of thickness 2. Any other field
                    ' count falls back to a black line of thickness 1.
                    If thelinesplit.Length = 6 Or thelinesplit.Length = 7 Then
                        readToARegionSet.defaultMapFile(f).MapGraphics(1).LineThickness = CType(thelinesplit(2), Single)
                        readToARegionSet.defaultMapFile(f).MapGraphics(1).LineRed = CType(thelinesplit(3), Integer)
                        readToARegionSet.defaultMapFile(f).MapGraphics(1).LineGreen = CType(thelinesplit(4), Integer)
                        readToARegionSet.defaultMapFile(f).MapGraphics(1).LineBlue = CType(thelinesplit(5), Integer)
                        If thelinesplit.Length = 7 Then
                            readToARegionSet.defaultMapFile(f).DisplayName = thelinesplit(6)
                        End If
                    Else
                        readToARegionSet.defaultMapFile(f).MapGraphics(1).LineThickness = 1
                        readToARegionSet.defaultMapFile(f).MapGraphics(1).LineRed = 0
                        readToARegionSet.defaultMapFile(f).MapGraphics(1).LineGreen = 0
                        readToARegionSet.defaultMapFile(f).MapGraphics(1).LineBlue = 0
                    End If
                Case "wrsidatadir"
                    readToARegionSet.WRSIDataFolder = LTrim(thelinesplit(1))

            End Select
        Loop
        Finally
            ' FileClose runs in Finally, so the file number is released even when a conversion
            ' above throws.
            FileClose(freelun)
        End Try
    End Function

    ''' <summary>
    ''' Loads the named region through ReadARegion and then applies the RegionSet overload to it.
    ''' </summary>
    Public Function CheckRegionSetForDataErrors(ByVal aRegionName As String) As String()
        Dim CheckRegion As RegionSet = ReadARegion(aRegionName)
        Dim theerrors() As String = CheckRegionSetForDataErrors(CheckRegion)
        Return theerrors
    End Function


    ''' <summary>
    ''' Returns Nothing, not an empty array, when there are no errors, because errors is only
    ''' allocated when a problem is found. Each problem grows the array by one slot through ReDim
    ''' Preserve at errorsLen.
    ''' </summary>
    Public Function CheckRegionSetForDataErrors(ByVal aregionset As RegionSet) As String()
        Dim errors() As String
        Dim errorsLen As Integer = 0
        If GISfuncs.IsBilInRegion(aregionset.defaultMaskName, aregionset) = False Then
            ReDim Preserve errors(errorsLen)
            errors(errorsLen) = "The Mask File for this region file does not cover the region boundaries: " & vbCrLf & aregionset.defaultMaskName
            errorsLen += 1

        End If
        Return errors
    End Function


    Public Function ReadARegion(ByVal selregion As String) As RegionSet
        ' This overload fills regionList on first use when it is empty; the overload below does
        ' not. If no key matches, the function returns its default value without reading any file.
        If regionList.Count = 0 Then readRegions()
        For Each de As DictionaryEntry In regionList
            If de.Key.ToString.ToLower = selregion.ToLower Then
                ' de.Value holds the region file's path. The region name passed on is the caller's
                ' spelling, not the dictionary key's.
                Dim bString As String = de.Value
                ReadARegion = readToARegionSet(bString, selregion)
                Exit For
            End If
        Next
        Return ReadARegion
    End Function

    ''' <summary>
    ''' If no region matches, errors keeps whatever value the caller passed in.
    ''' </summary>
    Public Function ReadARegion(ByVal selregion As String, ByRef errors() As String) As RegionSet

        For Each de As DictionaryEntry In regionList
            If de.Key.ToString.ToLower = selregion.ToLower Then
                Dim bString As String = de.Value
                ReadARegion = readToARegionSet(bString, selregion)
                'Check for missing data in this region set here
                errors = CheckRegionSetForDataErrors(ReadARegion)

                Exit For
            End If
        Next
        Return ReadARegion
    End Function

    Public Sub readUserAndSaveSettings(ByVal fromForm As GeoCLIMmainForm, ByRef saveSettings As frmSettingsForSaving)
        Dim fn As Integer = FreeFile()
        Dim T_settings_fName As String = ProgramSettingsFilesDirectory & "GeoCLIM_WhatToSave.txt"
        Dim usr_fName As String = ProgramSettingsFilesDirectory & "GeoCLIM_userSettings.txt"
        Dim mapset_fname As String = ProgramSettingsFilesDirectory & "GeoCLIM_mapSettings.txt"

        ' The what-to-save file is created with defaults only when missing, so the
        ' ReadSaveSettings call that follows always has a file to read. Its result is then copied
        ' onto the save options form.
        If System.IO.File.Exists(T_settings_fName) = False Then
            'Then write it to default here
            WriteDefaultSettingsForSavingOutputs()
        End If

        'Read it and give settings to the saveSettings form may need to add it to the main form
        Settings4Outputs = ReadSaveSettings()
        CopySaveSettingsToSaveOptionsForm(saveSettings, Settings4Outputs)

        ' With no user settings file, a forced region selection dialog blocks until the user
        ' chooses. The chosen name then sets both the region data and AnalysisRegion.
        If System.IO.File.Exists(usr_fName) = False Then
            Dim usrRegion As New frmRegionSelection
            usrRegion.ForceSelection = True
            usrRegion.ShowDialog()
            UserModelSettings.UserRegionSet = ReadARegion(usrRegion.SelectedRegion)
            UserModelSettings.AnalysisRegion = usrRegion.SelectedRegion

            ' The default user settings file is written, the form is refreshed, and the file is
            ' written again with the same region. refreshUserSettings then runs once more below,
            ' whether or not the file was just created.
            WriteDefaultUserSettingsFile(usrRegion.SelectedRegion)
            refreshUserSettings(fromForm)
            WriteDefaultUserSettingsFile(usrRegion.SelectedRegion)
        End If

        refreshUserSettings(fromForm)

        'Here read map settings 
        If System.IO.File.Exists(mapset_fname) = False Then
            fn = FreeFile()
            FileOpen(fn, mapset_fname, OpenMode.Output)
            Try
            ' defaultMapFile stays Nothing when the region file had no defaultmapfile lines. In
            ' that case the file is created empty.
            If UserModelSettings.UserRegionSet.defaultMapFile IsNot Nothing Then
            For i As Integer = 1 To UserModelSettings.UserRegionSet.defaultMapFile.GetUpperBound(0)
                Print(fn, UserModelSettings.UserRegionSet.defaultMapFile(i).MapFileName & ", " & UserModelSettings.UserRegionSet.defaultMapFile(i).MapGraphics(1).LineThickness & "," & UserModelSettings.UserRegionSet.defaultMapFile(i).MapGraphics(1).LineRed & ", " & UserModelSettings.UserRegionSet.defaultMapFile(i).MapGraphics(1).LineGreen & ", " & UserModelSettings.UserRegionSet.defaultMapFile(i).MapGraphics(1).LineBlue & ", " & vbCrLf)
            Next
            End If
            Finally
                ' FileClose runs in Finally, so the file number is released even if building a
                ' line throws.
                FileClose(fn)
            End Try
        End If

    End Sub

End Module
