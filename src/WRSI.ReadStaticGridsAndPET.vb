' Loads the static grids a water balance run needs into the shared WaterBalanceGridDataSet: water
' holding capacity, mask, length of growing period and climatological start of season. It also
' builds the PET cube. Each static reader takes its target grid size from the region set's header,
' picks a source (a constant, the region default or a user file) and falls back to the region
' default when the file does not match the region. It then clips and resamples the image into a
' flat ncols*nrows array. The constant-value branches of ReadWHC and ReadLGP walk mask_grid, so
' ReadMask must run before them. The PET readers walk bands from six dekads before the region's
' initial dekad, filling one cube column per band from current or climatological PET and recording
' where current data stopped.
Imports gisfunctions.gisTypes
Imports gisfunctions.MapIO
Imports gisfunctions.Utility
Imports ICSharpCode.SharpZipLib.Zip
Imports Ionic.Zip 'Fast Zip 
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.IO

Partial Module WRSI
#Region "File Procedures"

    ''' <summary>
    ''' Fills awbset.whc_grid on the region's analysis grid, using the source chosen by UseWHCtype.
    ''' Returns False when the source header has no columns or the read leaves the grid Nothing.
    ''' When silently is set, the message goes into ErrrMsg; otherwise it is shown in a message box.
    ''' In both cases the message keeps whatever ErrrMsg already held as its tail.
    ''' </summary>
    Function ReadWHC(ByVal silently As Boolean, ByVal aUserSetting As UserSetting, ByRef awbset As WaterBalanceGridDataSet, Optional ByRef ErrrMsg As String = "") As Boolean


        ' Every grid in this module is sized from the region header, not from the source file's
        ' header, so all layers line up cell for cell.
        Dim ThisRegionSet As RegionSet = awbset.aRegionSet
        Dim aheader As BilHeader = GetHeaderFromRegionSet(ThisRegionSet)

        Dim WHCsource As String
        Dim iA, iB As Integer
        ' The local variable shares the enum's name, which is why the comparisons below spell out
        ' the enum with its full namespace path.
        Dim WHCtype As WHCtype = aUserSetting.UseWHCtype

        Dim ReadWHCisOK As Boolean


        '*****************************************************
        'Read the WHC grid based on user specifications
        '*****************************************************
        If WHCtype = gisfunctions.gisTypes.WHCtype.millimeters Then
            'some whc image of constant millimeters is needed. This procedure is usefull for experimentation
            ReDim awbset.whc_grid(aheader.ncols * aheader.nrows - 1)
            ' The loop runs over mask_grid's bounds, so the mask must already be loaded at the
            ' same size as whc_grid, or this throws. Cells whose mask is 0 or below keep the 0
            ' left by ReDim. A 100x50 region gives 5000 cells, indices 0 to 4999.
            For iA = 0 To awbset.mask_grid.GetUpperBound(0)
                If awbset.mask_grid(iA) > 0 Then
                    awbset.whc_grid(iA) = aUserSetting.WHCnum_mils
                End If
            Next iA
            ' The constant branch never touches a file, so it cannot fail once the mask is
            ' present.
            Return True
        Else
            ' Default_ takes the region's default file and File takes the user's file; the region
            ' check just below can still replace either with the default.
            If WHCtype = gisfunctions.gisTypes.WHCtype.Default_ Then WHCsource = ThisRegionSet.defaultWHCname
            If WHCtype = gisfunctions.gisTypes.WHCtype.File Then WHCsource = aUserSetting.WHCfilename
            'If the user has changed regions, then special attention is needed.
            If IsBilInRegion(WHCsource, awbset.aRegionSet.RegionName) = False Then WHCsource = awbset.aRegionSet.defaultWHCname
            '*****************************************************
            'Read the header of the whc
            '*****************************************************
            Dim tempheader As BilHeader = gisfunctions.MapIO.ReadBil_HeaderFile(WHCsource)
            ' A header with zero columns means the source could not be read; this returns False
            ' with no message and leaves ErrrMsg unchanged.
            If tempheader.ncols = 0 Then
                Return False
            Else
                ' The grid is emptied first, so the Nothing test below reflects only this read and
                ' not an earlier one.
                ReDim awbset.whc_grid(-1)

                ReadWHCisOK = True
                ' Clips and resamples the source onto aheader's grid. The array is passed by
                ' reference and may be replaced by the reader.
                ReadClipResampleAnyBilImageTo1DArray(WHCsource, aheader, awbset.whc_grid, -9999999, -9999999, 255)
                ' Success is judged only by whether whc_grid is Nothing after the read.
                If IsNothing(awbset.whc_grid) Then
                    ReadWHCisOK = False
                End If

                If ReadWHCisOK = False Then
                    If silently = True Then
                        ErrrMsg = "whc Image is smaller than analysis area. Cannot load it up. Specific Error is:" & ErrrMsg
                    Else
                        ' The silent and interactive paths carry the same text, so callers can log
                        ' ErrrMsg in place of the box.
                        MsgBox("whc Image is smaller than analysis area. Cannot load it up. Specific Error is:" & ErrrMsg, MsgBoxStyle.Exclamation, "")
                    End If
                    Return False
                Else
                    Return True
                End If

            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Fills awbset.mask_grid. The mask name comes from the user settings (the region default when
    ''' UseDefaultMask is set, else MaskName) in three cases: useModelSettings is True, which is the
    ''' default, aMaskName is empty, or the named file does not exist. Only a caller passing
    ''' useModelSettings False with an existing file bypasses the settings. The image must then pass
    ''' the region checks before it is read.
    ''' </summary>
    Function ReadMask(ByVal silently As Boolean, ByRef awbset As WaterBalanceGridDataSet, ByVal aUserSetting As UserSetting, Optional ByVal useModelSettings As Boolean = True, Optional ByVal aMaskName As String = "", Optional ByRef ErrrMsg As String = "") As Boolean



        '****************************************************
        'Read the Mask image
        '****************************************************
        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim aHeader As BilHeader = GetHeaderFromRegionSet(aRegionSet)
        Dim maskSource As String

        'The mask file is a bil file. This procedure reads it up.
        If useModelSettings = True Or aMaskName = "" Or Not (File.Exists(aMaskName)) Then
            ' UseDefaultMask takes precedence over any MaskName the user stored.
            If aUserSetting.UseDefaultMask = True Then
                aMaskName = awbset.aRegionSet.defaultMaskName
            Else
                aMaskName = aUserSetting.MaskName
            End If
        Else
            'Use a directly passed MaskName, outside of the UserSettings, bypassing any UserSettings
            aMaskName = aMaskName
        End If

        ' maskSource starts as the chosen name and is replaced by the region default only when the
        ' name does not match the region.
        maskSource = aMaskName

        'If the user has changed regions, then special attention is needed.
        If IsBilInRegion(aMaskName, awbset.aRegionSet.RegionName) = False Then maskSource = awbset.aRegionSet.defaultMaskName

        ' This overload takes the whole RegionSet. Its messages treat False as the image not
        ' covering the analysis area, and the read is never attempted in that case.
        If IsBilInRegion(maskSource, awbset.aRegionSet) = False Then
            If silently Then
                ' ErrrMsg here still holds whatever the caller passed in, so the text after
                ' "Specific Error is:" comes from the caller.
                ErrrMsg = "Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & ErrrMsg
            Else
                MsgBox("Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & ErrrMsg, MsgBoxStyle.Exclamation, "")
            End If
            Return False
        End If


        ' ThisHeader comes from the same region set as aHeader, so this is a check on the region's
        ' grid, not on the mask file; zero columns returns False silently.
        Dim ThisHeader As BilHeader = GetHeaderFromRegionSet(aRegionSet)
        If ThisHeader.ncols = 0 Then
            Return False
        Else
            ' Unlike the WHC and LGP readers, mask_grid is not emptied before the read, so the
            ' Nothing test relies on the reader setting Nothing on failure.
            ReadClipResampleAnyBilImageTo1DArray(maskSource, aHeader, awbset.mask_grid, -9999999, -9999999, 255)
            If IsNothing(awbset.mask_grid) Then
                If silently = True Then
                    ErrrMsg = "Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & ErrrMsg
                Else
                    MsgBox("Mask Image is smaller than analysis area. Cannot load it up. Try changing your mask file, or the settings in the region file. Specific Error is:" & ErrrMsg, MsgBoxStyle.Exclamation, "")
                End If
                Return False
            Else
                Return True
            End If
        End If

    End Function
    ''' <summary>
    ''' Fills awbset.lgp_grid in the same way ReadWHC fills whc_grid, plus one step: growing-period
    ''' lengths are counted in model time steps, so dekad values are doubled when the model runs in
    ''' pentads.
    ''' </summary>
    Function ReadLGP(ByVal silently As Boolean, ByVal aUserSetting As UserSetting, ByRef awbset As WaterBalanceGridDataSet, Optional ByRef ErrrMsg As String = "") As Boolean


        Dim ThisRegionSet As RegionSet = awbset.aRegionSet
        Dim aheader As BilHeader = GetHeaderFromRegionSet(ThisRegionSet)

        Dim LGPSource As String
        Dim iA, iB As Integer
        Dim LGPtype As LGPtype = aUserSetting.UseLGPtype

        Dim ReadLGPisOK As Boolean


        '*****************************************************
        'Read the LGP grid based on user specifications
        '*****************************************************
        If LGPtype = gisfunctions.gisTypes.LGPtype.NumDekads Then
            'some LGP image of constant millimeters is needed. This procedure is usefull for experimentation
            ReDim awbset.lgp_grid(aheader.ncols * aheader.nrows - 1)
            ' As in ReadWHC, this loop depends on mask_grid being loaded at full grid size; cells
            ' outside the mask stay 0.
            For iA = 0 To awbset.mask_grid.GetUpperBound(0)
                If awbset.mask_grid(iA) > 0 Then
                    ' The constant is given in dekads, so a pentad model doubles it as for file
                    ' sources.
                    awbset.lgp_grid(iA) = aUserSetting.LGPnumdekads
                    ' The model's interval is read from UserSetting.TimeInterval, not from the
                    ' aUserSetting argument. For example, LGPnumdekads of 12 is stored as 12 under
                    ' a dekad model and as 24 under a pentad model.
                    If UserSetting.TimeInterval = gisfunctions.gisTypes.TimeInterval.Pentad Then awbset.lgp_grid(iA) *= 2
                End If
            Next iA
            Return True
        Else
            If LGPtype = gisfunctions.gisTypes.LGPtype.Default_ Then LGPSource = ThisRegionSet.defaultLGPname
            If LGPtype = gisfunctions.gisTypes.LGPtype.File Then LGPSource = aUserSetting.LGPfilename
            'If the user has changed regions, then special attention is needed.
            If IsBilInRegion(LGPSource, awbset.aRegionSet.RegionName) = False Then LGPSource = awbset.aRegionSet.defaultLGPname
            '*****************************************************
            'Read the header of the LGP
            '*****************************************************
            Dim tempheader As BilHeader = gisfunctions.MapIO.ReadBil_HeaderFile(LGPSource)
            ' Zero columns in the source header returns False with no message.
            If tempheader.ncols = 0 Then
                Return False
            Else
                ' Emptied first so the Nothing test below reflects only this read.
                ReDim awbset.lgp_grid(-1)

                ReadLGPisOK = True
                ReadClipResampleAnyBilImageTo1DArray(LGPSource, aheader, awbset.lgp_grid, -9999999, -9999999, 255)
                If IsNothing(awbset.lgp_grid) Then
                    ReadLGPisOK = False
                End If

                If ReadLGPisOK = False Then
                    If silently = True Then
                        ErrrMsg = "LGP Image is smaller than analysis area. Cannot load it up. Specific Error is:" & ErrrMsg
                    Else
                        MsgBox("LGP Image is smaller than analysis area. Cannot load it up. Specific Error is:" & ErrrMsg, MsgBoxStyle.Exclamation, "")
                    End If
                    Return False
                Else

                    Dim SOStimeinterval As TimeInterval
                    ' The source's own interval, read from its description, decides whether
                    ' conversion is needed.
                    SOStimeinterval = ReadTimeIntervalFromDescription(LGPSource)

                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    ''              Adjustment For Model Time Interval            ''
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                    If UserSetting.TimeInterval = gisfunctions.gisTypes.TimeInterval.Pentad And SOStimeinterval = gisfunctions.gisTypes.TimeInterval.Dekad Then
                        'Convert from dekadal to pentadal
                        For iA = 0 To awbset.lgp_grid.GetUpperBound(0)
                            ' Every element is doubled, so 15 dekads becomes 30 pentads.
                            awbset.lgp_grid(iA) *= 2
                        Next
                    End If


                    Return True
                End If
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Fills awbset.sosclim_grid from aSOSclimName or, when that name does not match the region,
    ''' from the region's sosClimName. Values are converted between dekad and pentad counting in
    ''' both directions to match the model interval. The values 50, 60, 150 and 160 map to each
    ''' other directly instead of by the factor of two.
    ''' </summary>
    Function ReadClimSOS(ByVal silently As Boolean, ByRef awbset As WaterBalanceGridDataSet, ByVal aSOSclimName As String, Optional ByRef ErrrMsg As String = "") As Boolean
        '****************************************************
        'Read the climatological start of season image
        'The SOSclim file IS NOT a bil file. It is just a textfile the size of a bil imagery (default: pentads).
        'It is accompanied by a .bil.header. This procedure reads it up.
        '****************************************************
        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim aHeader As BilHeader = GetHeaderFromRegionSet(aRegionSet)

        Dim sosSource As String = aSOSclimName

        ' The region's sosClimName replaces a name that IsBilInRegion rejects for this region.
        If IsBilInRegion(aSOSclimName, awbset.aRegionSet.RegionName) = False Then sosSource = awbset.aRegionSet.sosClimName
        ' A False result is reported as the image not covering the analysis area, and the read is
        ' skipped.
        If IsBilInRegion(sosSource, awbset.aRegionSet) = False Then
            If silently Then
                ErrrMsg = "SOSclim Image is smaller than analysis area. Cannot load it up. Try changing your SOSclim file, or the settings in the region file. Specific Error is:" & ErrrMsg
            Else
                MsgBox("SOSclim Image is smaller than analysis area. Cannot load it up. Try changing your SOSclim file, or the settings in the region file. Specific Error is:" & ErrrMsg, MsgBoxStyle.Exclamation, "")
            End If
            Return False
        End If
        Dim ThisHeader As BilHeader = GetHeaderFromRegionSet(aRegionSet)
        ' Zero columns in the region header returns False with no message.
        If ThisHeader.ncols = 0 Then
            Return False
        Else
            ' Failure of this read is tested only after the conversion below. The AndAlso guards
            ' in the conversion keep a Nothing grid from being indexed.
            ReadClipResampleAnyBilImageTo1DArray(sosSource, aHeader, awbset.sosclim_grid, -9999999, -9999999, 255)


            Dim SOStimeinterval As TimeInterval
            ' The source interval is compared with the model interval to choose the direction of
            ' conversion.
            SOStimeinterval = ReadTimeIntervalFromDescription(sosSource)
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''              Adjustment For Model Time Interval            ''
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim asosclim_value As Integer
            ' Because AndAlso binds looser than And, the Nothing test guards both interval tests
            ' together and the loop is skipped for a Nothing grid.
            If UserSetting.TimeInterval = gisfunctions.gisTypes.TimeInterval.Pentad And SOStimeinterval = gisfunctions.gisTypes.TimeInterval.Dekad AndAlso Not IsNothing(awbset.sosclim_grid) Then
                'Convert from dekadal to pentadal
                For iA = 0 To awbset.sosclim_grid.GetUpperBound(0)
                    ' Plain doubling: 12 becomes 24. The two lines below override it for 60, which
                    ' becomes 160 rather than 120, and for 50, which becomes 150 rather than 100.
                    asosclim_value = awbset.sosclim_grid(iA) * 2
                    If awbset.sosclim_grid(iA) = 60 Then asosclim_value = 160
                    If awbset.sosclim_grid(iA) = 50 Then asosclim_value = 150
                    awbset.sosclim_grid(iA) = asosclim_value
                Next
            ElseIf UserSetting.TimeInterval = gisfunctions.gisTypes.TimeInterval.Dekad And SOStimeinterval = gisfunctions.gisTypes.TimeInterval.Pentad AndAlso Not IsNothing(awbset.sosclim_grid) Then
                'Convert from pentadal to dekadal
                For iA = 0 To awbset.sosclim_grid.GetUpperBound(0)
                    ' Division gives a Double that is rounded to Integer on assignment, with
                    ' halves going to the even neighbour: 25 becomes 12 and 27 becomes 14. The
                    ' overrides below map 160 to 60 and 150 to 50 rather than 80 and 75.
                    asosclim_value = awbset.sosclim_grid(iA) / 2
                    If awbset.sosclim_grid(iA) = 160 Then asosclim_value = 60
                    If awbset.sosclim_grid(iA) = 150 Then asosclim_value = 50
                    awbset.sosclim_grid(iA) = asosclim_value
                Next
            End If


            ' A Nothing grid here means the read failed; the message and return value match the
            ' coverage check above.
            If IsNothing(awbset.sosclim_grid) Then
                If silently = True Then
                    ErrrMsg = "SOSclim Image is smaller than analysis area. Cannot load it up. Try changing your SOSclim file, or the settings in the region file. Specific Error is:" & ErrrMsg
                Else
                    MsgBox("SOSclim Image is smaller than analysis area. Cannot load it up. Try changing your SOSclim file, or the settings in the region file. Specific Error is:" & ErrrMsg, MsgBoxStyle.Exclamation, "")
                End If
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds awbset.pet_cube, one column per dekad, through ReadPet_old, which locates files from
    ''' a data folder, prefix, date pattern and suffix. Columns run from six dekads before the
    ''' region's initial dekad of start_year. Current PET is tried first. After the first miss,
    ''' climatology fills the rest when fillGapsWithClimatology is set; otherwise the run aborts or
    ''' the band is filled with missingvalue. petIsAnnual marks columns filled from current data.
    ''' </summary>
    Function ReadPET_cube_old(ByVal start_year As Integer, ByRef awbset As WaterBalanceGridDataSet, ByVal UseClimPET As Boolean, ByVal fillGapsWithClimatology As Boolean, Optional ByVal AbortWhenDataMissing As Boolean = False, Optional ByVal missingvalue As Integer = -9999, Optional ByVal datafolder As String = "", Optional ByVal petpref As String = "pet", Optional ByVal petdate As String = "YYYYEK", Optional ByVal petsuff As String = ".bil") As Boolean

        Dim readPetErrMsg As String
        Dim aregionset As RegionSet = awbset.aRegionSet
        Dim aheader As BilHeader = GetHeaderFromRegionSet(aregionset)
        ' Starts True and is cleared only when a missing band follows at least one current image.
        awbset.AllPETdataAreCurrent = True

        Dim iBand, NumBands As Integer
        Dim sincrementeddekaddate As DekDate
        Dim iDekad, iYear As Integer

        InfoMessage1 = "Loading"
        ' The wait cursor set here is restored to the default at the normal end of the loop.
        Cursor.Current = Cursors.WaitCursor

        InfoMessage1 = "Loading"
        InfoMessage2 = "Loading"
        InfoMessage3 = "Loading"
        Dim incrementeddekaddate As DekDate
        Dim incrementedDekad As Integer, incrementedPentad As Integer
        Dim incrementedYear As Integer
        Dim aShortBand() As Short

        Dim amb As MsgBoxResult

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim initial_dekad04 As DekDate, n6thdekadsbefore_initial_dekad04 As DekDate
        Dim firstcurrentPET_dekad04 As Integer, firstcurrentPET_year As Integer

        Dim firstCurrentPETfound, imagefound As Boolean
        Dim iPix As Integer


        If aregionset.finalDekad < aregionset.initialDekad Then
            ' The season wraps past dekad 36 when final precedes initial, and 18 extra bands are
            ' added. For initial 30 and final 5: 5+36-30+18 = 29. For initial 10 and final 30:
            ' 30-10+18 = 38.
            NumBands = aregionset.finalDekad + 36 - aregionset.initialDekad + 18
        Else
            NumBands = aregionset.finalDekad - aregionset.initialDekad + 18
        End If

        initial_dekad04 = EK2YMK(aregionset.initialDekad, start_year)
        ' 30/5 evaluates to 6, so the window opens six dekads early. An initial dekad of 3 starts
        ' the window at dekad 33 of the previous year.
        n6thdekadsbefore_initial_dekad04 = SubtractDekads(initial_dekad04, 30 / 5)
        sincrementeddekaddate = AddDekads(n6thdekadsbefore_initial_dekad04, NumBands)

        ' Both arrays get NumBands+1 columns (indices 0 to NumBands), matching the inclusive loop
        ' below.
        ReDim awbset.pet_cube(aheader.ncols * aheader.nrows - 1, NumBands)
        ReDim awbset.petIsAnnual(NumBands)
        ReDim aShortBand(aheader.ncols * aheader.nrows - 1)

        Dim NumPixels As Integer
        NumPixels = aheader.ncols * aheader.nrows

        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''' NEW WAY OF MASKING DATA AS PART OF BIL READING ROUTINES ''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        iBand = aregionset.initialDekad
        ' iDekad is the cube column and advances once per pass, in step with iBand.
        iDekad = 0
        imagefound = False
        firstCurrentPETfound = False
        ' The loop bound is inclusive, so NumBands+1 bands are read.
        For iBand = 0 To NumBands

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''Find the current dekad of loop iteration, and the corresponding EK
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            incrementeddekaddate = AddDekads(n6thdekadsbefore_initial_dekad04, iBand)
            incrementedYear = incrementeddekaddate.Year
            ' YMK2EK gives the dekad of the year, from 1 to 36, that is used to find the file.
            incrementedDekad = YMK2EK(incrementeddekaddate)
            InfoMessage0 = incrementedYear & " " & incrementedDekad

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''Find PET image
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            awbset.petIsAnnual(iDekad) = False
            If UseClimPET = False Then
                Dim simulatedDekad As Integer
                ' The simulated current dekad is the one after SimulatedCurrentDekad, wrapping
                ' past 36: a setting of 36 gives 37, which becomes 1.
                simulatedDekad = UserModelSettings.SimulatedCurrentDekad + 1
                If simulatedDekad > 36 Then simulatedDekad = simulatedDekad - 36
                Dim readPETOK As Boolean

                ' When the simulated-current option is on, the matching dekad is treated as
                ' missing without reading. This forces the same handling as a real gap.
                If UserModelSettings.UseSimulatedCurrentDekad = True And simulatedDekad = incrementedDekad Then
                    readPETOK = False
                Else
                    ' The fifth argument False asks for current-year PET; the climatology reads
                    ' below pass True.
                    readPETOK = ReadPet_old(aregionset, incrementedYear, incrementedDekad, aShortBand, False, True, readPetErrMsg, datafolder, petpref, petdate, petsuff, False)
                End If
                If readPETOK = False Then
                    '''Failed to find a current Image. Use Climatology in this dekad?
                    If firstCurrentPETfound = False Then
                        ' Only the first miss records the last current dekad and year. With no
                        ' earlier image they are set to 0 and AllPETdataAreCurrent is left as it
                        ' was.
                        firstCurrentPETfound = True
                        '''''First remember the last dekad that had that data
                        If imagefound = True Then
                            ' firstcurrentPET_dekad04 is overwritten on each success, so it holds
                            ' the latest current dekad before the first gap.
                            awbset.lastCurrentPET_dekad = firstcurrentPET_dekad04
                            awbset.lastCurrentPET_year = firstcurrentPET_year
                            awbset.AllPETdataAreCurrent = False
                        Else
                            awbset.lastCurrentPET_dekad = 0
                            awbset.lastCurrentPET_year = 0
                        End If
                    End If
                    If fillGapsWithClimatology = True Then
                        ' Switching UseClimPET to True sends every later band straight to the
                        ' climatology branch, so no current read is tried after the first gap. The
                        ' parameter is ByVal, so the caller's value is unchanged.
                        UseClimPET = True
                        InfoMessage6 = "Avg PET"
                        'then read climatological (longterm average) PET
                        If ReadPet_old(aregionset, incrementedYear, incrementedDekad, aShortBand, True, True, readPetErrMsg, datafolder, petpref, petdate, petsuff, False) = False Then
                            ' A failed climatology read aborts the whole cube and returns False.
                            MsgBox("Failed Reading Climatological PET", WarnMsgStyle)
                            Return False
                        Else
                            awbset.petIsAnnual(iDekad) = False
                        End If
                    Else
                        If AbortWhenDataMissing = True Then
                            MsgBox("Failed Reading PET", WarnMsgStyle)
                            Return False
                        Else
                            ' The band is reallocated and then filled. missingvalue must fit in
                            ' Short (-32768 to 32767) because it is stored into a Short array; the
                            ' default -9999 does.
                            ReDim aShortBand(aheader.ncols * aheader.nrows - 1)
                            For iPix = 0 To NumPixels - 1
                                aShortBand(iPix) = missingvalue
                            Next iPix
                        End If
                    End If
                Else
                    ' Records this dekad as the latest current one and flags the column as current
                    ' data.
                    imagefound = True
                    firstcurrentPET_dekad04 = incrementedDekad
                    firstcurrentPET_year = incrementedYear
                    InfoMessage6 = "Ann PET"
                    awbset.petIsAnnual(iDekad) = True
                End If
            Else
                InfoMessage6 = "Avg PET"
                'then read climatological (longterm average) PET
                If ReadPet_old(aregionset, incrementedYear, incrementedDekad, aShortBand, True, True, readPetErrMsg, datafolder, petpref, petdate, petsuff, False) = False Then
                    MsgBox("Failed Reading Climatological PET", WarnMsgStyle)
                    Return False
                Else
                    awbset.petIsAnnual(iDekad) = False
                End If
            End If


            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            For iPix = 0 To aShortBand.GetUpperBound(0)
                ' aShortBand is reused for every band, so each column is copied out before the
                ' next read overwrites it.
                awbset.pet_cube(iPix, iDekad) = aShortBand(iPix)
            Next iPix
            iDekad += 1

            ' Progress is the share of bands done, rounded by CInt: 10 of 38 gives 26.
            InfoMessage7 = CInt(100 * iDekad / NumBands) & "%"
            pptpetLoadProgress_Value = CInt(100 * iDekad / NumBands)
        Next iBand


        InfoMessage0 = ""
        InfoMessage1 = ""
        InfoMessage5 = ""
        InfoMessage6 = ""
        ' Restores the cursor after clearing the status messages used during loading.
        Cursor.Current = Cursors.Default
        Return True
    End Function
    ''' <summary>
    ''' Same algorithm as ReadPET_cube_old, but each band is read through ReadPet from a
    ''' ClimateDataset, with useUserDefinedData passed through, instead of from folder and filename
    ''' parts. The dekad window, gap handling, petIsAnnual flags and lastCurrentPET fields behave
    ''' the same way.
    ''' </summary>
    Function ReadPET_cube(ByVal start_year As Integer, ByRef awbset As WaterBalanceGridDataSet, ByVal adataset As ClimateDataset, ByVal UseClimPET As Boolean, ByVal fillGapsWithClimatology As Boolean, Optional ByVal AbortWhenDataMissing As Boolean = False, Optional ByVal missingvalue As Integer = -9999, Optional ByVal useUserDefinedData As Boolean = False) As Boolean

        Dim readPetErrMsg As String
        Dim aregionset As RegionSet = awbset.aRegionSet
        Dim aheader As BilHeader = GetHeaderFromRegionSet(aregionset)
        ' Cleared later only if a gap follows at least one current image.
        awbset.AllPETdataAreCurrent = True

        Dim iBand, NumBands As Integer
        Dim sincrementeddekaddate As DekDate
        Dim iDekad, iYear As Integer

        InfoMessage1 = "Loading"
        Cursor.Current = Cursors.WaitCursor

        InfoMessage1 = "Loading"
        InfoMessage2 = "Loading"
        InfoMessage3 = "Loading"
        Dim incrementeddekaddate As DekDate
        Dim incrementedDekad As Integer, incrementedPentad As Integer
        Dim incrementedYear As Integer
        Dim aShortBand() As Short

        Dim amb As MsgBoxResult

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim initial_dekad04 As DekDate, n6thdekadsbefore_initial_dekad04 As DekDate
        Dim firstcurrentPET_dekad04 As Integer, firstcurrentPET_year As Integer

        Dim firstCurrentPETfound, imagefound As Boolean
        Dim iPix As Integer


        If aregionset.finalDekad < aregionset.initialDekad Then
            ' Wrapping season length plus 18 extra bands; initial 33 and final 9 give 9+36-33+18 =
            ' 30, so the cube has 31 columns.
            NumBands = aregionset.finalDekad + 36 - aregionset.initialDekad + 18
        Else
            NumBands = aregionset.finalDekad - aregionset.initialDekad + 18
        End If

        initial_dekad04 = EK2YMK(aregionset.initialDekad, start_year)
        ' Opens the window six dekads before the initial dekad of start_year.
        n6thdekadsbefore_initial_dekad04 = SubtractDekads(initial_dekad04, 30 / 5)
        sincrementeddekaddate = AddDekads(n6thdekadsbefore_initial_dekad04, NumBands)

        ' The cube is allocated to the region grid, so ReadPet must return bands of ncols*nrows
        ' cells for the copy below to fit.
        ReDim awbset.pet_cube(aheader.ncols * aheader.nrows - 1, NumBands)
        ReDim awbset.petIsAnnual(NumBands)
        ReDim aShortBand(aheader.ncols * aheader.nrows - 1)

        Dim NumPixels As Integer
        NumPixels = aheader.ncols * aheader.nrows

        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''' NEW WAY OF MASKING DATA AS PART OF BIL READING ROUTINES ''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        iBand = aregionset.initialDekad
        iDekad = 0
        imagefound = False
        firstCurrentPETfound = False
        ' Inclusive loop: NumBands+1 passes, one per cube column.
        For iBand = 0 To NumBands

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''Find the current dekad of loop iteration, and the corresponding EK
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            incrementeddekaddate = AddDekads(n6thdekadsbefore_initial_dekad04, iBand)
            incrementedYear = incrementeddekaddate.Year
            incrementedDekad = YMK2EK(incrementeddekaddate)
            InfoMessage0 = incrementedYear & " " & incrementedDekad

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''Find PET image
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            awbset.petIsAnnual(iDekad) = False
            If UseClimPET = False Then
                Dim simulatedDekad As Integer
                simulatedDekad = UserModelSettings.SimulatedCurrentDekad + 1
                If simulatedDekad > 36 Then simulatedDekad = simulatedDekad - 36
                Dim readPETOK As Boolean

                ' A matching simulated dekad is handled as a missing current image.
                If UserModelSettings.UseSimulatedCurrentDekad = True And simulatedDekad = incrementedDekad Then
                    readPETOK = False
                Else
                    ' The sixth argument False requests current PET from the dataset; the
                    ' climatology calls pass True.
                    readPETOK = ReadPet(aregionset, aShortBand, adataset, incrementedYear, incrementedDekad, False, True, useUserDefinedData, readPetErrMsg, False)
                End If
                If readPETOK = False Then
                    '''Failed to find a current Image. Use Climatology in this dekad?
                    If firstCurrentPETfound = False Then
                        ' Only the first gap is recorded, giving the last dekad and year that had
                        ' current data.
                        firstCurrentPETfound = True
                        '''''First remember the last dekad that had that data
                        If imagefound = True Then
                            awbset.lastCurrentPET_dekad = firstcurrentPET_dekad04
                            awbset.lastCurrentPET_year = firstcurrentPET_year
                            awbset.AllPETdataAreCurrent = False
                        Else
                            awbset.lastCurrentPET_dekad = 0
                            awbset.lastCurrentPET_year = 0
                        End If
                    End If
                    If fillGapsWithClimatology = True Then
                        ' From here on all remaining bands use climatology without trying current
                        ' data.
                        UseClimPET = True
                        InfoMessage6 = "Avg PET"
                        'then read climatological (longterm average) PET
                        If ReadPet(aregionset, aShortBand, adataset, incrementedYear, incrementedDekad, True, True, useUserDefinedData, readPetErrMsg, False) = False Then
                            MsgBox("Failed Reading Climatological PET", WarnMsgStyle)
                            Return False
                        Else
                            awbset.petIsAnnual(iDekad) = False
                        End If
                    Else
                        If AbortWhenDataMissing = True Then
                            MsgBox("Failed Reading PET", WarnMsgStyle)
                            Return False
                        Else
                            ' Without climatology and without abort, the band becomes all
                            ' missingvalue, which must fit in Short.
                            ReDim aShortBand(aheader.ncols * aheader.nrows - 1)
                            For iPix = 0 To NumPixels - 1
                                aShortBand(iPix) = missingvalue
                            Next iPix
                        End If
                    End If
                Else
                    ' Each success overwrites the remembered dekad, so it tracks the latest
                    ' current dekad.
                    imagefound = True
                    firstcurrentPET_dekad04 = incrementedDekad
                    firstcurrentPET_year = incrementedYear
                    InfoMessage6 = "Ann PET"
                    awbset.petIsAnnual(iDekad) = True
                End If
            Else
                InfoMessage6 = "Avg PET"
                'then read climatological (longterm average) PET
                If ReadPet(aregionset, aShortBand, adataset, incrementedYear, incrementedDekad, True, True, useUserDefinedData, readPetErrMsg, False) = False Then
                    MsgBox("Failed Reading Climatological PET", WarnMsgStyle)
                    Return False
                Else
                    awbset.petIsAnnual(iDekad) = False
                End If
            End If


            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            For iPix = 0 To aShortBand.GetUpperBound(0)
                ' Copies the band into column iDekad before the buffer is reused.
                awbset.pet_cube(iPix, iDekad) = aShortBand(iPix)
            Next iPix
            iDekad += 1

            InfoMessage7 = CInt(100 * iDekad / NumBands) & "%"
            ' The percentage drives the shared load progress value.
            pptpetLoadProgress_Value = CInt(100 * iDekad / NumBands)
        Next iBand


        InfoMessage0 = ""
        InfoMessage1 = ""
        InfoMessage5 = ""
        InfoMessage6 = ""
        Cursor.Current = Cursors.Default
        Return True
    End Function
    ''' <summary>
    ''' Pentad version of ReadPET_cube_old. The dekad window (six dekads before the initial dekad
    ''' through NumBands) is converted to pentads, and 24 more pentads are added. One cube column is
    ''' filled per pentad through ReadPet_old with its last argument True, where the dekad cube
    ''' passes False. Gap handling matches the dekad version, but the last current position is
    ''' stored in lastCurrentPET_pentad.
    ''' </summary>
    Function ReadPET_PentadCube_old(ByVal start_year As Integer, ByRef awbset As WaterBalanceGridDataSet, ByVal UseClimPET As Boolean, ByVal fillGapsWithClimatology As Boolean, Optional ByVal AbortWhenDataMissing As Boolean = False, Optional ByVal missingvalue As Integer = -9999, Optional ByVal datafolder As String = "", Optional ByVal petpref As String = "pet", Optional ByVal petdate As String = "YYYYPT", Optional ByVal petsuff As String = ".bil") As Boolean

        Dim readPetErrMsg As String
        Dim aregionset As RegionSet = awbset.aRegionSet
        Dim aheader As BilHeader = GetHeaderFromRegionSet(aregionset)
        awbset.AllPETdataAreCurrent = True

        Dim iBand, NumBands As Integer
        Dim sincrementeddekaddate As DekDate
        Dim iDekad, iYear As Integer

        InfoMessage1 = "Loading"
        Cursor.Current = Cursors.WaitCursor

        InfoMessage1 = "Loading"
        InfoMessage2 = "Loading"
        InfoMessage3 = "Loading"
        Dim incrementedDekad As Integer, incrementedPentad As Integer
        Dim aShortBand() As Short

        Dim amb As MsgBoxResult

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim initial_dekad04 As DekDate, n6thdekadsbefore_initial_dekad04 As DekDate
        Dim firstcurrentPET_pentad As Integer, firstcurrentPET_year As Integer

        Dim firstCurrentPETfound, imagefound As Boolean
        Dim iPix As Integer

        ''pentad-based
        Dim initial_pentad As PentadDate, n6thpentadbefore_initial_pentad04 As PentadDate
        Dim incrementedpentaddate As PentadDate, sincrementedPentadDate As PentadDate
        Dim NumberPentads As Integer
        Dim incrementedPentad_year As Integer

        If aregionset.finalDekad < aregionset.initialDekad Then
            ' The dekad window length is computed as in the dekad readers and then converted to
            ' pentads below.
            NumBands = aregionset.finalDekad + 36 - aregionset.initialDekad + 18
        Else
            NumBands = aregionset.finalDekad - aregionset.initialDekad + 18
        End If

        initial_dekad04 = EK2YMK(aregionset.initialDekad, start_year)
        n6thdekadsbefore_initial_dekad04 = SubtractDekads(initial_dekad04, 30 / 5)
        initial_pentad = Dekad2Pentad(initial_dekad04)
        ' The pentad window starts at the pentad matching six dekads before the initial dekad.
        n6thpentadbefore_initial_pentad04 = Dekad2Pentad(n6thdekadsbefore_initial_dekad04)
        sincrementeddekaddate = AddDekads(n6thdekadsbefore_initial_dekad04, NumBands)
        sincrementedPentadDate = Dekad2Pentad(sincrementeddekaddate)
        ' The pentad count is the pentad span of the dekad window plus 24. If Subtract2Pentads
        ' returns 78, the cube gets 102+1 = 103 columns.
        NumberPentads = Subtract2Pentads(sincrementedPentadDate, n6thpentadbefore_initial_pentad04) + 24

        ' Sized by NumberPentads, so the cube has NumberPentads+1 columns for the inclusive loop.
        ReDim awbset.pet_cube(aheader.ncols * aheader.nrows - 1, NumberPentads)
        ReDim awbset.petIsAnnual(NumberPentads)
        ReDim aShortBand(aheader.ncols * aheader.nrows - 1)

        Dim NumPixels As Integer
        NumPixels = aheader.ncols * aheader.nrows

        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''' NEW WAY OF MASKING DATA AS PART OF BIL READING ROUTINES ''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        iDekad = 0
        ' iDekad counts pentad columns here, despite its name.
        imagefound = False
        firstCurrentPETfound = False
        For iBand = 0 To NumberPentads

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''Find the current pentad of loop iteration, and the corresponding PT
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            incrementedpentaddate = AddPentads(n6thpentadbefore_initial_pentad04, iBand)
            incrementedPentad_year = incrementedpentaddate.Year
            ' YMP2PT gives the pentad of the year, from 1 to 72, used to find the file.
            incrementedPentad = YMP2PT(incrementedpentaddate)
            InfoMessage0 = incrementedPentad_year & " " & incrementedPentad

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''Find PET image
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            awbset.petIsAnnual(iDekad) = False
            If UseClimPET = False Then
                Dim simulatedPentad As Integer
                ' Wraps past 72: a setting of 72 gives 73, which becomes 1.
                simulatedPentad = UserModelSettings.Pentad_SimulatedCurrentPentad + 1
                If simulatedPentad > 72 Then simulatedPentad = simulatedPentad - 72
                Dim readPETOK As Boolean

                ' The pentad run is governed by the same UseSimulatedCurrentDekad flag as the
                ' dekad runs.
                If UserModelSettings.UseSimulatedCurrentDekad = True And simulatedPentad = incrementedPentad Then
                    readPETOK = False
                Else
                    readPETOK = ReadPet_old(aregionset, incrementedPentad_year, incrementedPentad, aShortBand, False, True, readPetErrMsg, datafolder, petpref, petdate, petsuff, True)
                End If
                If readPETOK = False Then
                    '''Failed to find a current Image. Use Climatology in this pentad?
                    If firstCurrentPETfound = False Then
                        firstCurrentPETfound = True
                        '''''First remember the last pentad that had that data
                        If imagefound = True Then
                            ' Only lastCurrentPET_pentad and the year are set;
                            ' lastCurrentPET_dekad is not touched in pentad mode.
                            awbset.lastCurrentPET_pentad = firstcurrentPET_pentad
                            awbset.lastCurrentPET_year = firstcurrentPET_year
                            awbset.AllPETdataAreCurrent = False
                        Else
                            awbset.lastCurrentPET_pentad = 0
                            awbset.lastCurrentPET_year = 0
                        End If
                    End If
                    If fillGapsWithClimatology = True Then
                        ' After the first missing pentad, all later pentads come from climatology.
                        UseClimPET = True
                        InfoMessage6 = "Avg PET"
                        'then read climatological (longterm average) PET
                        If ReadPet_old(aregionset, incrementedPentad_year, incrementedPentad, aShortBand, True, True, readPetErrMsg, datafolder, petpref, petdate, petsuff, True) = False Then
                            MsgBox("Failed Reading Climatological PET", WarnMsgStyle)
                            Return False
                        Else
                            awbset.petIsAnnual(iDekad) = False
                        End If
                    Else
                        If AbortWhenDataMissing = True Then
                            MsgBox("Failed Reading PET", WarnMsgStyle)
                            Return False
                        Else
                            ' The missing-value band is sized to the region grid, like the cube
                            ' rows.
                            ReDim aShortBand(aheader.ncols * aheader.nrows - 1)
                            For iPix = 0 To NumPixels - 1
                                aShortBand(iPix) = missingvalue
                            Next iPix
                        End If
                    End If
                Else
                    ' Remembers the latest current pentad and flags the column as current data.
                    imagefound = True
                    firstcurrentPET_pentad = incrementedPentad
                    firstcurrentPET_year = incrementedPentad_year
                    InfoMessage6 = "Ann PET"
                    awbset.petIsAnnual(iDekad) = True
                End If
            Else
                InfoMessage6 = "Avg PET"
                'then read climatological (longterm average) PET
                If ReadPet_old(aregionset, incrementedPentad_year, incrementedPentad, aShortBand, True, True, readPetErrMsg, datafolder, petpref, petdate, petsuff, True) = False Then
                    MsgBox("Failed Reading Climatological PET", WarnMsgStyle)
                    Return False
                Else
                    awbset.petIsAnnual(iDekad) = False
                End If
            End If


            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            For iPix = 0 To aShortBand.GetUpperBound(0)
                ' Copies the pentad band into its column before the next read reuses the buffer.
                awbset.pet_cube(iPix, iDekad) = aShortBand(iPix)
            Next iPix
            iDekad += 1

            InfoMessage7 = CInt(100 * iDekad / NumberPentads) & "%"
            ' Progress is the share of the pentad count done, rounded by CInt.
            pptpetLoadProgress_Value = CInt(100 * iDekad / NumberPentads)
        Next iBand


        InfoMessage0 = ""
        InfoMessage1 = ""
        InfoMessage5 = ""
        InfoMessage6 = ""
        Cursor.Current = Cursors.Default
        Return True
    End Function
#End Region

End Module
