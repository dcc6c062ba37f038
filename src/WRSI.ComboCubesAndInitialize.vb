' Loads the precipitation and PET inputs for a WRSI water-balance run, sizes its per-cell result
' grids, counts its time steps and maps this year's WRSI against last year's. ReadPPT_combo_cube
' and ReadPET_combo_cube fill a cells-by-dekads cube in the WaterBalanceGridDataSet. The cube
' covers a window that starts six dekads before the region's initial dekad and runs for the season
' length plus 18 dekads. Data come from the requested year until that year's data stop or a
' simulated current dekad is reached, and from an analogue season after that. The readers take
' their region from awbset.aRegionSet, which InitializeWBset assigns, and they report progress
' through the shared InfoMessage globals, pptpetLoadProgress_Value and the cursor.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.CheckBoxState
Imports System.Math
Imports gisfunctions
Imports gisfunctions.gisTypes

Partial Module WRSI

    ''' <summary>
    ''' Returns True once every dekad slice of awbset.ppt_cube is filled. Returns False after a
    ''' message box if a required read fails. Each slice is flagged in pptIsAnnual, and the last
    ''' dekad and year of real current-year data are recorded in awbset.
    ''' </summary>
    Public Function ReadPPT_combo_cube(start_year As Int32, otherstartyear As Int32, ByRef awbset As WaterBalanceGridDataSet, adataset As ClimateDataset, UseClimPPT As Boolean, fillGapsWithClimatology As Boolean, Optional simulateCurrentDekad As Integer = 0, Optional UseAnalogsToCalcSOS As Boolean = False, Optional AbortWhenDataMissing As Boolean = False, Optional missingvalue As Integer = -9999, Optional useUserDefinedData As Boolean = False) As Boolean
        ' Starts True. Once set False it is never reset in this call, so every later dekad is read
        ' from the analogue year (otherstartyear).
        Dim altern_current_pptIsLast As Boolean = True
        ' Stays True in this function, so the choice after a failed current-year read depends only
        ' on AbortWhenDataMissing.
        Dim altern_current_petIsLast As Boolean = True
        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim ppt_header As BilHeader = GetHeaderFromRegionSet(aRegionSet)
        ' One slice holds every grid cell in row-major order, ncols times nrows.
        Dim cellcount As Int32 = ppt_header.ncols * ppt_header.nrows

        InfoMessage1 = "Loading"
        Cursor.Current = Cursors.WaitCursor
        InfoMessage1 = "Loading"
        InfoMessage2 = "Loading"
        InfoMessage3 = "Loading"
        ' Starts True and is cleared only when current-year data stop after at least one current
        ' dekad was read.
        awbset.AllPPTdataAreCurrent = True
        Dim deknum, dekstart, dekend As Int32
        Dim finalpptdekcount, currentdekadcount, currentyearcount As Integer
        ' Season length in dekads plus 18, with 36 added when the season crosses the year end. For
        ' example, initialDekad 10 and finalDekad 30 give 38, while initialDekad 30 and finalDekad
        ' 10 give 34.
        If aRegionSet.finalDekad < aRegionSet.initialDekad Then
            finalpptdekcount = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
        Else
            finalpptdekcount = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
        End If
        Dim tempdek_start0 As DekDate = EK2YMK(aRegionSet.initialDekad, start_year)
        ' The window opens six dekads before the season's first dekad. With initialDekad 10 it
        ' starts at dekad 4 of start_year.
        Dim tempdek_start As DekDate = SubtractDekads(tempdek_start0, 6)
        Dim dekadyearend As DekDate = AddDekads(tempdek_start, finalpptdekcount)
        Dim alterntempdek_start0 As DekDate = EK2YMK(aRegionSet.initialDekad, otherstartyear)
        Dim alterntempdek_start As DekDate = SubtractDekads(alterntempdek_start0, 6)
        Dim alterndekadyearend As DekDate = AddDekads(alterntempdek_start, finalpptdekcount)
        ' The upper bound finalpptdekcount matches the inclusive loop below, so the cube holds
        ' finalpptdekcount + 1 slices (39 for the 38 example).
        ReDim awbset.ppt_cube(cellcount - 1, finalpptdekcount), awbset.pptIsAnnual(finalpptdekcount)
        Dim pptarray(cellcount - 1) As Int16
        Dim max_vec_index As Int32 = ppt_header.ncols * ppt_header.nrows
        dekstart = aRegionSet.initialDekad
        Dim originaldeknum As Int32 = 0
        Dim cumcount As Integer = 0
        ' Equals 1 until the first failed current-year read, so the last-current bookkeeping is
        ' written only once.
        Dim first_vpd_current As Integer = 1
        For deknum = 0 To finalpptdekcount
            Dim tempDekad As DekDate = AddDekads(tempdek_start, deknum)
            Dim dekyearstart As Int32 = tempDekad.Year
            dekstart = YMK2EK(tempDekad)
            ' The analogue dekad sits at the same offset from its own window start, so both series
            ' line up slice for slice.
            Dim alterntempDekad As DekDate = AddDekads(alterntempdek_start, deknum)
            Dim alterndekyearstart As Int32 = alterntempDekad.Year
            Dim alterndekstart As Int32 = YMK2EK(alterntempDekad)
            InfoMessage0 = dekyearstart & " " & dekstart
            awbset.pptIsAnnual(originaldeknum) = False

            Dim tempCurrent_Dekad_ek As Integer

            ' The dekad after the simulated current dekad, wrapped into 1 to 36. Simulated dekad
            ' 36 gives 37, which becomes 1.
            tempCurrent_Dekad_ek = simulateCurrentDekad + 1

            If tempCurrent_Dekad_ek > 36 Then
                tempCurrent_Dekad_ek = tempCurrent_Dekad_ek - 36
            End If
            ' Reaching that dekad switches the rest of the window to analogue data, as if current
            ' data ended at the simulated dekad. A simulateCurrentDekad of 0 disables this.
            If simulateCurrentDekad <> 0 And tempCurrent_Dekad_ek = dekstart Then
                altern_current_pptIsLast = False
            End If
            If altern_current_pptIsLast Then
                If ReadPpt(aRegionSet, pptarray, adataset, dekyearstart, dekstart, False, True, True, Nothing, False) = False Then ' reads precip data for current year
                    ' cumcount is 1 only if some earlier dekad was read from the current year. In
                    ' that case the last successful dekad and year are stored. Otherwise both are
                    ' set to 0, meaning no current data.
                    If first_vpd_current = 1 Then
                        first_vpd_current = 0
                        If cumcount = 1 Then
                            awbset.lastCurrentPPT_dekad = currentdekadcount
                            awbset.lastCurrentPPT_year = currentyearcount
                            awbset.AllPPTdataAreCurrent = False
                        Else
                            awbset.lastCurrentPPT_dekad = 0
                            awbset.lastCurrentPPT_year = 0
                        End If
                    End If
                    ' From here on the analogue year supplies this dekad and all later ones. A
                    ' failed analogue read aborts the whole load.
                    If altern_current_petIsLast AndAlso Not AbortWhenDataMissing Then
                        altern_current_pptIsLast = False
                        ' we don't have a set of data for the current year so use the data for the other season
                        InfoMessage6 = "Altern PPT"
                        If ReadPpt(aRegionSet, pptarray, adataset, alterndekyearstart, alterndekstart, False, True, True, Nothing, False) = False Then
                            MsgBox("Failed Reading Analogue Season PPT", WarnMsgStyle)
                            Return False
                        End If
                        ' Analogue slices count as annual only when UseAnalogsToCalcSOS is set.
                        If UseAnalogsToCalcSOS Then
                            awbset.pptIsAnnual(originaldeknum) = True
                        Else
                            awbset.pptIsAnnual(originaldeknum) = False
                        End If
                    ElseIf AbortWhenDataMissing Then
                        MsgBox("Failed Reading PPT", WarnMsgStyle)
                        Return False
                    Else
                        ' Fills the slice with missingvalue, which is stored into Int16 cells. The
                        ' default of -9999 fits in that range.
                        ReDim pptarray(cellcount - 1)
                        For vx As Int32 = 0 To max_vec_index - 1
                            pptarray(vx) = missingvalue
                        Next
                    End If
                Else
                    ' Marks that current data exist and remembers this dekad and year as the
                    ' latest current one.
                    cumcount = 1
                    currentdekadcount = dekstart
                    currentyearcount = dekyearstart
                    InfoMessage6 = "Ann PPT"
                    awbset.pptIsAnnual(originaldeknum) = True
                End If
            Else
                InfoMessage6 = "Altern PPT"
                If ReadPpt(aRegionSet, pptarray, adataset, alterndekyearstart, alterndekstart, False, True, True, Nothing, False) = False Then
                    MsgBox("Failed Reading Analogue Season PPT", WarnMsgStyle)
                    Return False
                End If
                If UseAnalogsToCalcSOS Then
                    awbset.pptIsAnnual(originaldeknum) = True
                Else
                    awbset.pptIsAnnual(originaldeknum) = False
                End If
            End If
            ' Copies the slice into column originaldeknum. originaldeknum advances in step with
            ' deknum, so it equals the loop index.
            For vx As Int32 = 0 To pptarray.GetUpperBound(0)
                awbset.ppt_cube(vx, originaldeknum) = pptarray(vx)
            Next
            originaldeknum = originaldeknum + 1   ' original deknum is dekad number for a full year cube and dekadnum is index position in read cube
            InfoMessage7 = CInt(100 * originaldeknum / finalpptdekcount) & "%"
            pptpetLoadProgress_Value = 100 * originaldeknum / finalpptdekcount
        Next
        ' A simulated current dekad from the user settings replaces whatever the loop recorded.
        If UserModelSettings.UseSimulatedCurrentDekad Then
            awbset.lastCurrentPPT_dekad = UserModelSettings.SimulatedCurrentDekad
            ' A dekad number below initialDekad lies in the season's second calendar year. For
            ' example, with initialDekad 30, simulated dekad 5 gives start_year + 1.
            If awbset.lastCurrentPPT_dekad < awbset.aRegionSet.initialDekad Then
                awbset.lastCurrentPPT_year = start_year + 1
            Else
                awbset.lastCurrentPPT_year = start_year
            End If
        End If

        InfoMessage0 = ""
        InfoMessage1 = ""
        InfoMessage5 = ""
        InfoMessage6 = ""
        Cursor.Current = Cursors.Default
        Return True
    End Function
    ''' <summary>
    ''' Builds awbset.pet_cube the same way as ReadPPT_combo_cube builds the precipitation cube. The
    ''' difference is that a failed analogue read falls back to the climatological read, with True
    ''' as the sixth argument, before it gives up. Any slice that comes from the analogue or the
    ''' climatology is flagged as not annual in petIsAnnual.
    ''' </summary>
    Public Function ReadPET_combo_cube(start_year As Int32, otherstartyear As Int32, ByRef awbset As WaterBalanceGridDataSet, adataset As ClimateDataset, UseClimPET As Boolean, fillGapsWithClimatology As Boolean, Optional simulateCurrentDekad As Integer = 0, Optional UseAnalogsToCalcSOS As Boolean = False, Optional AbortWhenDataMissing As Boolean = False, Optional missingvalue As Integer = -9999, Optional useUserDefinedData As Boolean = False) As Boolean
        Dim altern_current_pptIsLast As Boolean = True
        Dim altern_current_petIsLast As Boolean = True
        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim pptpet_header As BilHeader = GetHeaderFromRegionSet(aRegionSet)
        Dim cellcount As Int32 = pptpet_header.ncols * pptpet_header.nrows
        ' Cleared only when current PET stops after at least one current dekad was read.
        awbset.AllPETdataAreCurrent = True
        InfoMessage1 = "Loading"
        Cursor.Current = Cursors.WaitCursor
        InfoMessage1 = "Loading"
        InfoMessage2 = "Loading"
        InfoMessage3 = "Loading"
        Dim deknum, dekstart, dekend As Int32
        Dim finalpetdekcount, currentdekadcount, currentyearcount As Integer

        ' Uses the same window length as the precipitation cube, so both cubes have matching slice
        ' counts for the same region.
        If aRegionSet.finalDekad < aRegionSet.initialDekad Then
            finalpetdekcount = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
        Else
            finalpetdekcount = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
        End If

        Dim tempdek_start0 As DekDate = EK2YMK(aRegionSet.initialDekad, start_year)
        Dim tempdek_start As DekDate = SubtractDekads(tempdek_start0, 6)
        Dim dekadyearend As DekDate = AddDekads(tempdek_start, finalpetdekcount)
        Dim alterntempdek_start0 As DekDate = EK2YMK(aRegionSet.initialDekad, otherstartyear)
        Dim alterntempdek_start As DekDate = SubtractDekads(alterntempdek_start0, 6)
        Dim alterndekadyearend As DekDate = AddDekads(alterntempdek_start, finalpetdekcount)
        ReDim awbset.pet_cube(cellcount - 1, finalpetdekcount), awbset.petIsAnnual(finalpetdekcount)
        Dim petarray(cellcount - 1) As Int16

        ' initialise PET array
        Dim max_vec_index As Int32 = pptpet_header.ncols * pptpet_header.nrows
        dekstart = aRegionSet.initialDekad
        Dim originaldeknum As Int32 = 0 'count of the dekads in the original series
        Dim cumcount As Integer = 0
        Dim first_vpd_current As Integer = 1  ' equals 1 for the first time through the loop

        For deknum = 0 To finalpetdekcount
            Dim tempDekad As DekDate = AddDekads(tempdek_start, deknum)
            Dim dekyearstart As Int32 = tempDekad.Year
            dekstart = YMK2EK(tempDekad)
            Dim alterntempDekad As DekDate = AddDekads(alterntempdek_start, deknum)
            Dim alterndekyearstart As Int32 = alterntempDekad.Year
            Dim alterndekstart As Int32 = YMK2EK(alterntempDekad)

            InfoMessage0 = dekyearstart & " " & dekstart
            awbset.petIsAnnual(originaldeknum) = False

            Dim tempCurrent_Dekad_ek As Integer

            tempCurrent_Dekad_ek = simulateCurrentDekad + 1

            If tempCurrent_Dekad_ek > 36 Then
                tempCurrent_Dekad_ek = tempCurrent_Dekad_ek - 36
            End If
            ' Reaching the dekad after the simulated current dekad switches all remaining PET
            ' slices to the analogue year.
            If simulateCurrentDekad <> 0 And tempCurrent_Dekad_ek = dekstart Then
                altern_current_petIsLast = False
            End If

            If altern_current_petIsLast Then
                If Not ReadPet(aRegionSet, petarray, adataset, dekyearstart, dekstart, False, True, True, Nothing, False) Then 'reads Pet data for current year
                    If first_vpd_current = 1 Then
                        first_vpd_current = 0
                        ' Records the last dekad and year read from the current year, or 0 and 0
                        ' if none were read.
                        If cumcount = 1 Then
                            awbset.lastCurrentPET_dekad = currentdekadcount
                            awbset.lastCurrentPET_year = currentyearcount
                            awbset.AllPETdataAreCurrent = False
                        Else
                            awbset.lastCurrentPET_dekad = 0
                            awbset.lastCurrentPET_year = 0
                        End If
                    End If
                    ' altern_current_pptIsLast stays True in this function, so this branch runs
                    ' whenever AbortWhenDataMissing is off.
                    If altern_current_pptIsLast AndAlso Not AbortWhenDataMissing Then
                        altern_current_petIsLast = False
                        ' we don't have a set of Pet for the current year so use the Pet for the other season
                        ' Now get Pet for the other year
                        InfoMessage6 = "Altern PET"
                        ' If the analogue year also lacks PET, the climatological PET for this
                        ' dekad of the requested year is read instead. A failure at that point
                        ' aborts.
                        If Not ReadPet(aRegionSet, petarray, adataset, alterndekyearstart, alterndekstart, False, True, True, Nothing, False) Then
                            UseClimPET = True
                            InfoMessage6 = "Avg PET"
                            ' We don't have a year to use so just use climatology rather than aborting
                            If Not ReadPet(aRegionSet, petarray, adataset, dekyearstart, dekstart, True, True, True, Nothing, False) Then
                                MsgBox("Failed Reading Climatological PET", WarnMsgStyle)
                                Return False
                            End If
                            awbset.petIsAnnual(originaldeknum) = False
                        End If
                        awbset.petIsAnnual(originaldeknum) = False
                    ElseIf AbortWhenDataMissing Then
                        ' We have no Pet data for this year
                        MsgBox("Failed Reading PET", WarnMsgStyle)
                        Return False
                    Else
                        ReDim petarray(cellcount - 1)
                        For vx As Int32 = 0 To max_vec_index - 1
                            petarray(vx) = missingvalue
                        Next
                    End If
                Else
                    cumcount = 1
                    currentdekadcount = dekstart
                    currentyearcount = dekyearstart
                    InfoMessage6 = "Ann PET"
                    awbset.petIsAnnual(originaldeknum) = True
                End If
            Else
                InfoMessage6 = "Altern PET"
                ' After the switch, a missing analogue dekad is replaced by the climatological
                ' read for the analogue dekad and year.
                If Not ReadPet(aRegionSet, petarray, adataset, alterndekyearstart, alterndekstart, False, True, True, Nothing, False) Then
                    UseClimPET = True
                    InfoMessage6 = "Avg PET"
                    ' We don't have a year to use so just use climatology rather than aborting
                    If Not ReadPet(aRegionSet, petarray, adataset, alterndekyearstart, alterndekstart, True, True, True, Nothing, False) Then
                        MsgBox("Failed Reading Climatological PET", WarnMsgStyle)
                        Return False
                    End If
                    awbset.petIsAnnual(originaldeknum) = False
                End If
                awbset.petIsAnnual(originaldeknum) = False
            End If

            For vx As Int32 = 0 To petarray.GetUpperBound(0)
                awbset.pet_cube(vx, originaldeknum) = petarray(vx)
            Next
            originaldeknum = originaldeknum + 1   ' original deknum is dekad number for a full year cube and dekadnum is index position in read cube
            InfoMessage7 = CInt(100 * originaldeknum / finalpetdekcount) & "%"
            pptpetLoadProgress_Value = 100 * originaldeknum / finalpetdekcount
        Next
        ' A simulated current dekad overrides the recorded last-current PET dekad. The year rule
        ' is the same as for precipitation.
        If UserModelSettings.UseSimulatedCurrentDekad Then
            awbset.lastCurrentPET_dekad = UserModelSettings.SimulatedCurrentDekad
            If awbset.lastCurrentPET_dekad < awbset.aRegionSet.initialDekad Then
                awbset.lastCurrentPET_year = start_year + 1
            Else
                awbset.lastCurrentPET_year = start_year
            End If
        End If
        InfoMessage0 = ""
        InfoMessage1 = ""
        InfoMessage5 = ""
        InfoMessage6 = ""
        Cursor.Current = Cursors.Default
        Return True
    End Function

    ''' <summary>
    ''' Divides this year's WRSI grid by last year's and writes the result as a percentage grid. It
    ''' then shows the result in a map window and returns a status message. If either input file is
    ''' missing it returns a message instead.
    ''' </summary>
    Public Function calcWRSIpreviousyearanoms(currentyear As Integer, Optional datafolder As String = "") As String
        If datafolder = "" Then datafolder = Settings4Outputs.OutputFolder
        ' Adds a trailing backslash so the folder can be joined directly to the file name.
        If Not datafolder.EndsWith("\") Then datafolder += "\"
        Dim wrsicurrentyearfilename As String = datafolder & Settings4Outputs.OutputPrefix & "w" & currentyear & "do_e.bil"
        Dim wrsilastyearfilename As String = datafolder & Settings4Outputs.OutputPrefix & "w" & (currentyear - 1) & "do_e.bil"
        Dim outanomfilename As String
        If File.Exists(wrsicurrentyearfilename) And File.Exists(wrsilastyearfilename) Then
            Dim wrsicurrentyears As Byte()
            MapIO.ReadAnyBilImageTo1D_ByteArray(wrsicurrentyearfilename, wrsicurrentyears)
            Dim wrsilastyears As Byte()
            MapIO.ReadAnyBilImageTo1D_ByteArray(wrsilastyearfilename, wrsilastyears)
            Dim wrsianoms(wrsicurrentyears.GetUpperBound(0)) As Byte
            For vx As Int32 = 0 To wrsicurrentyears.GetUpperBound(0)
                ' The special codes are checked in the order 254, then 253, then 255. If either
                ' year holds one, the output copies it, even when the other year holds a different
                ' code.
                If wrsicurrentyears(vx) = 254 Or wrsilastyears(vx) = 254 Then
                    wrsianoms(vx) = 254
                ElseIf wrsicurrentyears(vx) = 253 Or wrsilastyears(vx) = 253 Then
                    wrsianoms(vx) = 253
                ElseIf wrsicurrentyears(vx) = 255 Or wrsilastyears(vx) = 255 Then
                    wrsianoms(vx) = 255
                Else
                    Dim wrsinow As Single = wrsicurrentyears(vx)
                    Dim wrsiprevious As Single = wrsilastyears(vx)
                    ' A previous value of 0 is replaced by 255. That makes the check below set the
                    ' result to 255 rather than divide by zero.
                    If wrsiprevious = 0 Then wrsiprevious = 255
                    ' Percent of last year. For example, 60 now and 80 before gives 75.
                    Dim wrsianom As Single = 100 * wrsinow / wrsiprevious
                    ' Capped at 200 so the value stays below the special codes. For example, 100
                    ' now and 40 before gives 250, which becomes 200.
                    If wrsianom > 200 Then wrsianom = 200
                    If wrsiprevious > 252 Or wrsinow > 252 Then wrsianom = 255

                    ' Math.Round uses banker's rounding by default, so 62.5 becomes 62 and 63.5
                    ' becomes 64.
                    wrsianoms(vx) = Round(wrsianom)
                End If
            Next
            ' use the bil header from the current year grid to save the output
            Dim wrsicurrentyear_bilheader As BilHeader = MapIO.ReadBil_HeaderFile(wrsicurrentyearfilename)
            ' The output sits next to the inputs and uses the same prefix and year, with the
            ' suffix pr_e.
            outanomfilename = datafolder & Settings4Outputs.OutputPrefix & "w" & currentyear & "pr_e.bil"
            MapIO.writeArrayToBilFile(outanomfilename, wrsianoms, wrsicurrentyear_bilheader)
            Dim mapwindow As New frmSpatialDataViewer
            Dim aregionset As RegionSet = ReadARegion(UserModelSettings.AnalysisRegion)
            Dim ColourmapFilename As String = ProgramApplicationDataDirectory & "colors\WRSI_ANO.CLR"
            mapwindow.MapTitle = "WRSI anomaly for season beginning " & currentyear & " as percentage of previous year"
            DisplayFreeMapGraphic(mapwindow, outanomfilename, ColourmapFilename, aregionset, True, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)
            Return "WRSI percent anomaly for previous year successfully calculated"
        ElseIf Not File.Exists(wrsicurrentyearfilename) Then
            Return "Anomaly not calculated. WRSI data for year beginning " & currentyear & "could not be found. "
        ElseIf Not File.Exists(wrsilastyearfilename) Then
            Return "Anomaly not calculated. WRSI data for year beginning " & currentyear - 1 & "could not be found. "
        End If
    End Function
    ''' <summary>
    ''' Attaches the region to the data set and gives every per-cell result grid one element per
    ''' cell. ReDim without Preserve discards any earlier contents, so this call resets a data set
    ''' before a new run.
    ''' </summary>
    Public Function InitializeWBset(ByRef awbset As WaterBalanceGridDataSet, aregionset As RegionSet)
        awbset.aRegionSet = aregionset
        Dim wrsihdr As BilHeader = GetHeaderFromRegionSet(aregionset)
        ' Highest cell index. For example, a grid of 50 rows by 100 columns gives 4999, which is
        ' 5000 elements.
        Dim max_vec_index As Int32 = (wrsihdr.nrows * wrsihdr.ncols) - 1

        ReDim awbset.wilting1_grid(max_vec_index), _
            awbset.wilting2_grid(max_vec_index), _
            awbset.sos_grid(max_vec_index), _
            awbset.sosanom_grid(max_vec_index), _
            awbset.sos_anom_combined_grid(max_vec_index), _
            awbset.percentSeason_grid(max_vec_index), _
            awbset.fracseason_grid(max_vec_index), _
            awbset.swi_grid(max_vec_index), _
            awbset.wrsi_grid(max_vec_index), _
            awbset.swat_grid(max_vec_index), _
            awbset.swr_grid(max_vec_index), _
            awbset.set_grid(max_vec_index), _
            awbset.top15cm_swat_grid(max_vec_index), _
            awbset.maxSurplusWater(max_vec_index), _
            awbset.maxWaterDeficit(max_vec_index), _
            awbset.totalSurplusWater(max_vec_index), _
            awbset.totalWaterDeficit(max_vec_index), _
            awbset.totalSurplusWaterInitial(max_vec_index), _
            awbset.totalWaterDeficitInitial(max_vec_index), _
            awbset.totalAETinitial(max_vec_index), _
            awbset.totalWRinitial(max_vec_index), _
            awbset.partialWRSI_initial(max_vec_index), _
            awbset.totalSurplusWaterVeg(max_vec_index), _
            awbset.totalWaterDeficitVeg(max_vec_index), _
            awbset.totalAETveg(max_vec_index), _
            awbset.totalWRveg(max_vec_index), _
            awbset.partialWRSI_veg(max_vec_index), _
            awbset.totalSurplusWaterFlower(max_vec_index), _
            awbset.totalWaterDeficitFlower(max_vec_index), _
            awbset.totalAETflower(max_vec_index), _
            awbset.totalWRflower(max_vec_index), _
            awbset.partialWRSI_flower(max_vec_index), _
            awbset.totalSurplusWaterRipe(max_vec_index), _
            awbset.totalWaterDeficitRipe(max_vec_index), _
            awbset.totalAETripe(max_vec_index), _
            awbset.totalWRripe(max_vec_index), _
            awbset.partialWRSI_ripe(max_vec_index), _
            awbset.eos_grid(max_vec_index), _
            awbset.IsPermWilted_grid(max_vec_index), _
            awbset.PermWiltDate_grid(max_vec_index), _
            awbset.FloweringL_grid(max_vec_index), _
            awbset.wrsiphoto_grid(max_vec_index), _
            awbset.wrsiclim_grid(max_vec_index), _
            awbset.wrsianom_grid(max_vec_index), _
            awbset.wr1_grid(max_vec_index), _
            awbset.et1_grid(max_vec_index)
        ReDim awbset.wrsi1dek_grid(max_vec_index), _
            awbset.wrsi3deks_grid(max_vec_index), _
            awbset.wrsi6deks_grid(max_vec_index)

    End Function
    ''' <summary>
    ''' Returns the number of time steps a WRSI calculation covers for the region. For dekads this
    ''' is the same window length the cube readers use.
    ''' </summary>
    Public Function GetNumTimeElementsForCalcWRSI(ByRef awbset As WaterBalanceGridDataSet, aregionset As RegionSet, TimeDuration As TimeInterval) As Integer
        Dim numTimeElements As Integer
        ' Same season-plus-18 rule as finalpptdekcount, including the +36 when the season crosses
        ' the year end.
        If aregionset.finalDekad < aregionset.initialDekad Then
            numTimeElements = aregionset.finalDekad + 36 - aregionset.initialDekad + 18
        Else
            numTimeElements = aregionset.finalDekad - aregionset.initialDekad + 18
        End If
        Dim numpentads As Integer
        Dim tempdek_end0 As DekDate
        ' The fixed year 2000 only places the window on a calendar so the end date and pentad
        ' positions can be computed.
        Dim tempdek_start0 As DekDate = EK2YMK(aregionset.initialDekad, 2000)
        Dim tempdek_start As DekDate = SubtractDekads(tempdek_start0, 6)
        tempdek_end0 = AddDekads(tempdek_start, numTimeElements)
        Dim tempPentad_start As PentadDate = Dekad2Pentad(tempdek_start0)
        Dim tempPentad_start0 As PentadDate = Dekad2Pentad(tempdek_start)
        Dim tempPentad_end0 As PentadDate = Dekad2Pentad(tempdek_end0)
        ' The pentad count is the distance from the pentad of the shifted window start to the
        ' pentad of the window end, plus 24.
        numpentads = Subtract2Pentads(tempPentad_end0, tempPentad_start0) + 24
        Dim numTimeElements4Calc As Integer
        ' Any TimeDuration other than Dekad or Pentad returns 0.
        Select Case TimeDuration
            Case TimeInterval.Dekad
                numTimeElements4Calc = numTimeElements
            Case TimeInterval.Pentad
                numTimeElements4Calc = numpentads
        End Select
        Return numTimeElements4Calc
    End Function
End Module
