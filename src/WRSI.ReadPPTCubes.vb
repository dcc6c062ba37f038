Imports gisfunctions.gisTypes
Imports gisfunctions.gisIo
Imports gisfunctions.gisFunctions
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

Partial Module WRSI


    ''' <summary>
    ''' Fills awbset.pet_cube and petIsAnnual pentad by pentad, from 6 dekads before the season
    ''' start. Each gap is filled with climatology, left as missingvalue, or ends the load with
    ''' False. awbset is ByRef so the new arrays and flags reach the caller's variable.
    ''' </summary>
    Public Function ReadPET_PentadCube(ByVal start_year As Integer, _
                                       ByRef awbset As WaterBalanceGridDataSet, _
                                       ByVal adataset As ClimateDataset, _
                                       ByVal UseClimPET As Boolean, _
                                       ByVal fillGapsWithClimatology As Boolean, _
                                       Optional ByVal AbortWhenDataMissing As Boolean = False, _
                                       Optional ByVal missingvalue As Integer = -9999, _
                                       Optional ByVal useUserDefinedData As Boolean = False _
                                       ) As Boolean

        'dekadrange
        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim aBilHeader As BilHeader = GetHeaderFromRegionSet(aRegionSet)
        ' Cleared only at the first gap that follows at least one real read. A gap at the very
        ' start leaves it True.
        awbset.AllPETdataAreCurrent = True

        InfoMessage1 = "Loading"
        Cursor.Current = Cursors.WaitCursor 'not quite sure why this is here
        InfoMessage1 = "Loading"
        InfoMessage2 = "Loading"
        InfoMessage3 = "Loading"
        Dim initialDekad As DekDate
        Dim yIndex As Integer
        Dim newdekadcount As Integer
        Dim vals() As Short
        Dim dial As MsgBoxResult
        Dim addeddekads As DekDate
        Dim save_current As Integer
        Dim tmp_current As Boolean
        Dim start_search_dekad As DekDate
        Dim tmpdekadinitial As Integer
        Dim tmpdekadfinal As Integer
        Dim saveAPPT_Pentad As Integer
        Dim saveAPPT_year As Integer
        Dim firstMissingPET As Integer
        Dim pentaddate As PentadDate
        Dim begin_date As PentadDate
        Dim beginPentad As PentadDate
        Dim addedpentads As PentadDate
        Dim pentadcount As Integer
        Dim newpentadcount As Integer
        Dim pentad As Integer
        Dim pentad_year As Integer
        Dim simulatedpentad As Integer
        Dim v As Integer
        Dim k As Integer
        Dim NumberofCells As Integer
        Dim ErrMessage As String
        'initiliaze years
        If aRegionSet.finalDekad < aRegionSet.initialDekad Then
            'use seasonal mode: final dekad in following year
            newdekadcount = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
        Else
            'use the basic mode: final dekad within same year
            newdekadcount = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
        End If

        ' Turns the season's start dekad into a dated dekad of start_year. The window then starts
        ' 6 dekads earlier, possibly in the previous year.
        initialDekad = DateFunctions.EK2YMK(aRegionSet.initialDekad, start_year)
        'take into consideration the start_search_dekad
        start_search_dekad = DateFunctions.SubtractDekads(initialDekad, 6)
        addeddekads = DateFunctions.AddDekads(start_search_dekad, newdekadcount)

        'Convert DekadDate to PentadDate and compute the new number of pentads
        begin_date = DateFunctions.Dekad2Pentad(initialDekad) 'the first pentad for which data must be retrieved
        beginPentad = DateFunctions.Dekad2Pentad(start_search_dekad) 'now start the search many dekads before
        addedpentads = DateFunctions.Dekad2Pentad(addeddekads) 'the last dekad for which data must be retrieved
        ' Unlike the dekad loaders, the column count is the pentad distance between the two window
        ' ends plus 24. The loop below runs through newpentadcount inclusive, so the cube needs
        ' newpentadcount + 1 columns.
        newpentadcount = DateFunctions.Subtract2Pentads(addedpentads, beginPentad) + 24
        ' Cells on the first index, pentads on the second. ReDim drops any cube the dataset held
        ' before.
        ReDim awbset.pet_cube(aBilHeader.ncols * aBilHeader.nrows - 1, newpentadcount) 'create the memory

        'initialize more variables
        ReDim awbset.petIsAnnual(newpentadcount)
        ' One grid per read. Every cube column is copied from this array.
        ReDim vals(aBilHeader.ncols * aBilHeader.nrows - 1)
        NumberofCells = aBilHeader.ncols * aBilHeader.nrows
        yIndex = 0
        'reset the control variables
        save_current = 0
        firstMissingPET = 1

        For pentadcount = 0 To newpentadcount
            pentaddate = DateFunctions.AddPentads(beginPentad, pentadcount)
            pentad_year = pentaddate.Year
            'convert to PT, values between 1 and 72, starting with 1
            pentad = DateFunctions.YMP2PT(pentaddate)
            InfoMessage0 = pentad_year & " " & pentad
            ' Reset for each slot. It becomes True only when the pentad came from a real read.
            awbset.petIsAnnual(yIndex) = False
            If Not UseClimPET Then
                ' The pentad after the simulated current one is never read, so it counts as the
                ' first gap. With gap filling on, it and every later pentad come from climatology.
                ' Wraps into 1 to 72, for example 72 + 1 = 73 becomes 1.
                simulatedpentad = UserModelSettings.Pentad_SimulatedCurrentPentad + 1
                If simulatedpentad > 72 Then simulatedpentad = simulatedpentad - 72
                'no need to read the file if equal
                If UserModelSettings.UseSimulatedCurrentDekad And simulatedpentad = pentad Then
                    'the values are simply not read
                    tmp_current = False
                Else
                    ' A failed real read never ends the PET load by itself, even for the first
                    ' pentad. It only leads into gap handling below.
                    tmp_current = ReadPet(aRegionSet, vals, adataset, pentad_year, pentad, False, True, useUserDefinedData, ErrMessage, True)
                End If
                If Not (tmp_current) Then
                    ' Runs at the first gap only. It records the last pentad read from real data
                    ' before that gap.
                    If firstMissingPET = 1 Then
                        firstMissingPET = 0
                        ' save_current is still 0 when the gap comes before any real read. The
                        ' last-current fields are then zeroed and AllPETdataAreCurrent keeps its
                        ' True.
                        If save_current = 1 Then
                            'if conditions permit, just read the most recent non-annual data
                            awbset.lastCurrentPET_pentad = saveAPPT_Pentad
                            awbset.lastCurrentPET_year = saveAPPT_year
                            awbset.AllPETdataAreCurrent = False
                        Else
                            'if no non-average data exists, reset the last current pentad
                            awbset.lastCurrentPET_pentad = 0
                            awbset.lastCurrentPET_year = 0
                        End If
                    End If
                    If fillGapsWithClimatology Then
                        ' Setting this ByVal flag sends every later pentad of this load into the
                        ' climatology-only branch below. After the first gap no further real reads
                        ' are tried, and no later pentad is marked annual. The caller's own flag
                        ' is unchanged.
                        UseClimPET = True
                        InfoMessage6 = "Avg PET"
                        If Not ReadPet(aRegionSet, vals, adataset, pentad_year, pentad, True, True, useUserDefinedData, ErrMessage, True) Then
                            MsgBox("Failed Reading Climatological PET", WarnMsgStyle)
                            Return False
                        End If
                        awbset.petIsAnnual(yIndex) = False 'accept missing pentad data
                    ElseIf AbortWhenDataMissing Then
                        MsgBox("Failed Reading PET", WarnMsgStyle)
                        Return False
                    Else
                        'fill with missing values
                        ReDim vals(aBilHeader.ncols * aBilHeader.nrows - 1)
                        ' missingvalue is stored into a Short, so it must lie in -32768 to 32767
                        ' or the assignment overflows. The default -9999 fits. The flag for this
                        ' slot stays False, and later slots still try real reads.
                        For v = 0 To NumberofCells - 1
                            vals(v) = missingvalue
                        Next
                    End If
                Else
                    'save the details of the last succeful read pentad/Year
                    save_current = 1
                    saveAPPT_Pentad = pentad
                    saveAPPT_year = pentad_year
                    InfoMessage6 = "Ann PET"
                    awbset.petIsAnnual(yIndex) = True
                End If
            Else
                'Always use climatology (display purposes)
                InfoMessage6 = "Avg PET"
                If Not ReadPet(aRegionSet, vals, adataset, pentad_year, pentad, True, True, useUserDefinedData, ErrMessage, True) Then
                    MsgBox("Failed Reading Climatological PET", WarnMsgStyle)
                    Return False
                End If
                awbset.petIsAnnual(yIndex) = False
            End If
            ' Copies one whole grid into column yIndex. yIndex always equals pentadcount, so
            ' column n holds the pentad n steps after beginPentad.
            For k = 0 To vals.GetUpperBound(0)
                awbset.pet_cube(k, yIndex) = vals(k)
            Next
            yIndex = yIndex + 1
            InfoMessage7 = CInt(100 * yIndex / newpentadcount) & "%"
            ' Percentage of newpentadcount slots done after this one.
            pptpetLoadProgress_Value = 100 * yIndex / newpentadcount
        Next

        InfoMessage0 = ""
        InfoMessage1 = ""
        InfoMessage5 = ""
        InfoMessage6 = ""
        ' Only reached when every pentad loaded. Each Return False above leaves the wait cursor
        ' and the messages as they were set.
        Cursor.Current = Cursors.Default

        Return True

    End Function

    ''' <summary>
    ''' Pentad precipitation loader that builds file reads from datafolder, pptpref, pptdate and
    ''' pptsuff instead of a ClimateDataset. Returns False when the first pentad is missing or a
    ''' required read fails.
    ''' </summary>
    Public Function ReadPPT_pentadCube_old(ByVal start_year As Integer, _
                                     ByRef awbset As WaterBalanceGridDataSet, _
                                     ByVal UseClimPPT As Boolean, _
                                     ByVal fillGapsWithClimatology As Boolean, _
                                     Optional ByVal AbortWhenDataMissing As Boolean = False, _
                                     Optional ByVal missingvalue As Integer = -9999, _
                                     Optional ByVal datafolder As String = "", _
                                     Optional ByVal pptpref As String = "ppt", _
                                     Optional ByVal pptdate As String = "YYYYPT", _
                                     Optional ByVal pptsuff As String = ".bil") As Boolean

        'dekadrange
        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim aBilHeader As BilHeader = GetHeaderFromRegionSet(aRegionSet)
        ' Cleared only at the first gap that follows at least one real read.
        awbset.AllPPTdataAreCurrent = True

        InfoMessage1 = "Loading"
        Cursor.Current = Cursors.WaitCursor 'not quite sure why this is here
        InfoMessage1 = "Loading"
        InfoMessage2 = "Loading"
        InfoMessage3 = "Loading"
        Dim initialDekad As DekDate
        Dim pentadcount, newpentadcount As Integer
        Dim yIndex As Integer
        Dim newdekadcount As Integer
        Dim vals() As Short
        Dim dial As MsgBoxResult
        Dim addeddekads As DekDate
        Dim save_current As Integer
        Dim tmp_current As Boolean
        Dim start_search_dekad As DekDate
        Dim tmpdekadinitial As Integer
        Dim tmpdekadfinal As Integer
        Dim saveAPPT_Pentad As Integer
        Dim saveAPPT_year As Integer
        Dim firstMissingPPT As Integer
        Dim pentaddate As PentadDate
        Dim begin_date As PentadDate
        Dim beginPentad As PentadDate
        Dim addedpentads As PentadDate
        Dim pentad As Integer
        Dim pentad_year As Integer
        Dim simulatedpentad As Integer
        Dim v As Integer
        Dim k As Integer
        Dim NumberofCells As Integer
        Dim ErrMessage As String
        'initiliaze years
        If aRegionSet.finalDekad < aRegionSet.initialDekad Then
            'use seasonal mode: final dekad in following year
            newdekadcount = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
        Else
            'use the basic mode: final dekad within same year
            newdekadcount = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
        End If

        initialDekad = DateFunctions.EK2YMK(aRegionSet.initialDekad, start_year)
        'take into consideration the start_search_dekad

        start_search_dekad = DateFunctions.SubtractDekads(initialDekad, 6)
        ''go back 6-dekad initially and then ADD the new number of dekads given start
        ''search at initialDekad
        addeddekads = DateFunctions.AddDekads(start_search_dekad, newdekadcount)
        'Convert DekadDate to PentadDate and compute the new number of pentads
        begin_date = DateFunctions.Dekad2Pentad(initialDekad) 'the first pentad for which data must be retrieved
        beginPentad = DateFunctions.Dekad2Pentad(start_search_dekad) 'now start the search many dekads before
        addedpentads = DateFunctions.Dekad2Pentad(addeddekads) 'the last dekad for which data must be retrieved
        ' The loop below runs through newpentadcount inclusive, so the cube gets newpentadcount +
        ' 1 columns.
        newpentadcount = DateFunctions.Subtract2Pentads(addedpentads, beginPentad) + 24
        ReDim awbset.ppt_cube(aBilHeader.ncols * aBilHeader.nrows - 1, newpentadcount) 'create the memory
        ReDim awbset.pptIsAnnual(newpentadcount)

        'initialize more variables
        ReDim vals(aBilHeader.ncols * aBilHeader.nrows - 1)
        NumberofCells = aBilHeader.ncols * aBilHeader.nrows
        yIndex = 0
        'reset the control variables
        save_current = 0
        firstMissingPPT = 1

        For pentadcount = 0 To newpentadcount
            pentaddate = DateFunctions.AddPentads(beginPentad, pentadcount)
            pentad_year = pentaddate.Year
            'convert to PT, values between 1 and 72, starting with 1
            pentad = DateFunctions.YMP2PT(pentaddate)
            InfoMessage0 = pentad_year & " " & pentad
            awbset.pptIsAnnual(yIndex) = False
            If Not UseClimPPT Then
                ' The pentad after the simulated current one is skipped and treated as missing.
                ' Example of the wrap: 72 + 1 = 73 becomes 1.
                simulatedpentad = UserModelSettings.Pentad_SimulatedCurrentPentad + 1
                If simulatedpentad > 72 Then simulatedpentad = simulatedpentad - 72
                'no need to read the file if equal
                If UserModelSettings.UseSimulatedCurrentDekad And simulatedpentad = pentad Then
                    'the values are simply not read
                    tmp_current = False
                Else
                    tmp_current = ReadPpt_old(aRegionSet, pentad_year, pentad, vals, False, True, ErrMessage, datafolder, pptpref, pptdate, pptsuff, True)
                    'leave the function if the first pentad is missing
                    If (pentadcount = 0) And Not tmp_current Then
                        Return False
                    End If
                End If
                If Not (tmp_current) Then
                    If firstMissingPPT = 1 Then
                        firstMissingPPT = 0
                        ' save_current is still 0 only when no real pentad was read before this
                        ' gap. The last-current fields are then zeroed and AllPPTdataAreCurrent
                        ' stays True.
                        If save_current = 1 Then
                            'if conditions permit, just read the most recent non-annual data
                            awbset.lastCurrentPPT_pentad = saveAPPT_Pentad
                            awbset.lastCurrentPPT_year = saveAPPT_year
                            ' CurrentPentad becomes the date of the last real pentad before the
                            ' first gap.
                            awbset.CurrentPentad = DateFunctions.PT2YMP(awbset.lastCurrentPPT_pentad, awbset.lastCurrentPPT_year)
                            awbset.AllPPTdataAreCurrent = False
                        Else
                            'if no non-average data exists, reset the last current pentad
                            awbset.lastCurrentPPT_pentad = 0
                            awbset.lastCurrentPPT_year = 0

                        End If
                    End If
                    If fillGapsWithClimatology Then
                        ' Setting this ByVal flag sends the rest of the loop to the
                        ' climatology-only branch, so no real pentad is read after the first gap.
                        ' The caller's flag is untouched.
                        UseClimPPT = True
                        InfoMessage6 = "Avg PPT"
                        If Not ReadPpt_old(aRegionSet, pentad_year, pentad, vals, True, True, ErrMessage, datafolder, pptpref, pptdate, pptsuff, True) Then
                            MsgBox("Failed Reading Climatological PPT", WarnMsgStyle)
                            Return False
                        End If
                        awbset.pptIsAnnual(yIndex) = False 'accept missing pentad data
                    ElseIf AbortWhenDataMissing Then
                        MsgBox("Failed Reading PPT", WarnMsgStyle)
                        Return False
                    Else
                        'fill with missing values
                        ReDim vals(aBilHeader.ncols * aBilHeader.nrows - 1)
                        ' missingvalue must fit in a Short, -32768 to 32767. The default -9999
                        ' fits. Later slots still try real reads.
                        For v = 0 To NumberofCells - 1
                            vals(v) = missingvalue

                        Next
                    End If
                Else
                    'save the details of the last succeful read pentad/Year
                    save_current = 1
                    saveAPPT_Pentad = pentad
                    saveAPPT_year = pentad_year
                    InfoMessage6 = "Ann PPT"
                    awbset.pptIsAnnual(yIndex) = True
                End If
            Else
                'Always use climatology (display purposes)
                InfoMessage6 = "Avg PPT"
                If Not ReadPpt_old(aRegionSet, pentad_year, pentad, vals, True, True, ErrMessage, datafolder, pptpref, pptdate, pptsuff, True) Then
                    MsgBox("Failed Reading Climatological PPT", WarnMsgStyle)
                    Return False
                End If
                awbset.pptIsAnnual(yIndex) = False 'accept missing pentad data
            End If

            ' yIndex always equals pentadcount, so column n holds the pentad n steps after
            ' beginPentad.
            For k = 0 To vals.GetUpperBound(0)
                awbset.ppt_cube(k, yIndex) = vals(k)
            Next
            yIndex = yIndex + 1
            InfoMessage7 = CInt(100 * yIndex / newpentadcount) & "%"
            pptpetLoadProgress_Value = 100 * yIndex / newpentadcount
        Next

        InfoMessage0 = ""
        InfoMessage1 = ""
        InfoMessage5 = ""
        InfoMessage6 = ""
        ' Only reached when every slot loaded. The Return False paths leave the wait cursor set.
        Cursor.Current = Cursors.Default

        Return True

    End Function


    ''' <summary>
    ''' Same window and gap rules as ReadPPT_pentadCube_old, but reads through adataset. Also
    ''' returns False when the first pentad cannot be read.
    ''' </summary>
    Public Function ReadPPT_pentadCube(ByVal start_year As Integer, _
                                       ByRef awbset As WaterBalanceGridDataSet, _
                                       ByVal adataset As ClimateDataset, _
                                       ByVal UseClimPPT As Boolean, _
                                       ByVal fillGapsWithClimatology As Boolean, _
                                       Optional ByVal AbortWhenDataMissing As Boolean = False, _
                                       Optional ByVal missingvalue As Integer = -9999, _
                                       Optional ByVal useUserDefinedData As Boolean = False _
                                       ) As Boolean

        'dekadrange
        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim aBilHeader As BilHeader = GetHeaderFromRegionSet(aRegionSet)
        awbset.AllPPTdataAreCurrent = True

        InfoMessage1 = "Loading"
        Cursor.Current = Cursors.WaitCursor 'not quite sure why this is here
        InfoMessage1 = "Loading"
        InfoMessage2 = "Loading"
        InfoMessage3 = "Loading"
        Dim initialDekad As DekDate
        Dim yIndex As Integer
        Dim newdekadcount As Integer
        Dim vals() As Short
        Dim dial As MsgBoxResult
        Dim addeddekads As DekDate
        Dim save_current As Integer
        Dim tmp_current As Boolean
        Dim start_search_dekad As DekDate
        Dim tmpdekadinitial As Integer
        Dim tmpdekadfinal As Integer
        Dim saveAPPT_Pentad As Integer
        Dim saveAPPT_year As Integer
        Dim firstMissingPPT As Integer
        Dim pentaddate As PentadDate
        Dim begin_date As PentadDate
        Dim beginPentad As PentadDate
        Dim addedpentads As PentadDate
        Dim pentadcount As Integer
        Dim newpentadcount As Integer
        Dim pentad As Integer
        Dim pentad_year As Integer
        Dim simulatedpentad As Integer
        Dim v As Integer
        Dim k As Integer
        Dim NumberofCells As Integer
        Dim ErrMessage As String
        'initiliaze years
        If aRegionSet.finalDekad < aRegionSet.initialDekad Then
            'use seasonal mode: final dekad in following year
            newdekadcount = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
        Else
            'use the basic mode: final dekad within same year
            newdekadcount = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
        End If

        initialDekad = DateFunctions.EK2YMK(aRegionSet.initialDekad, start_year)
        'take into consideration the start_search_dekad
        start_search_dekad = DateFunctions.SubtractDekads(initialDekad, 6)
        addeddekads = DateFunctions.AddDekads(start_search_dekad, newdekadcount)

        'Convert DekadDate to PentadDate and compute the new number of pentads
        begin_date = DateFunctions.Dekad2Pentad(initialDekad) 'the first pentad for which data must be retrieved
        beginPentad = DateFunctions.Dekad2Pentad(start_search_dekad) 'now start the search many dekads before
        addedpentads = DateFunctions.Dekad2Pentad(addeddekads) 'the last dekad for which data must be retrieved
        ' The loop below runs through newpentadcount inclusive, so the cube gets newpentadcount +
        ' 1 columns.
        newpentadcount = DateFunctions.Subtract2Pentads(addedpentads, beginPentad) + 24
        ReDim awbset.ppt_cube(aBilHeader.ncols * aBilHeader.nrows - 1, newpentadcount) 'create the memory
        ReDim awbset.pptIsAnnual(newpentadcount)

        'initialize more variables
        ReDim vals(aBilHeader.ncols * aBilHeader.nrows - 1)
        NumberofCells = aBilHeader.ncols * aBilHeader.nrows
        yIndex = 0
        'reset the control variables
        save_current = 0
        firstMissingPPT = 1

        For pentadcount = 0 To newpentadcount
            pentaddate = DateFunctions.AddPentads(beginPentad, pentadcount)
            pentad_year = pentaddate.Year
            'convert to PT, values between 1 and 72, starting with 1
            pentad = DateFunctions.YMP2PT(pentaddate)
            InfoMessage0 = pentad_year & " " & pentad
            awbset.pptIsAnnual(yIndex) = False
            If Not UseClimPPT Then
                ' The pentad after the simulated current one is skipped and treated as missing.
                ' Example of the wrap: 72 + 1 = 73 becomes 1.
                simulatedpentad = UserModelSettings.Pentad_SimulatedCurrentPentad + 1
                If simulatedpentad > 72 Then simulatedpentad = simulatedpentad - 72
                'no need to read the file if equal
                If UserModelSettings.UseSimulatedCurrentDekad And simulatedpentad = pentad Then
                    'the values are simply not read
                    tmp_current = False
                Else
                    tmp_current = ReadPpt(aRegionSet, vals, adataset, pentad_year, pentad, False, True, useUserDefinedData, ErrMessage, True)
                    'leave the function if the first pentad is missing
                    If (pentadcount = 0) And Not tmp_current Then
                        Return False
                    End If
                End If

                If Not (tmp_current) Then
                    If firstMissingPPT = 1 Then
                        firstMissingPPT = 0
                        ' save_current is still 0 only when no real pentad was read before this
                        ' gap. The last-current fields are then zeroed and AllPPTdataAreCurrent
                        ' stays True.
                        If save_current = 1 Then
                            'if conditions permit, just read the most recent non-annual data
                            awbset.lastCurrentPPT_pentad = saveAPPT_Pentad
                            awbset.lastCurrentPPT_year = saveAPPT_year
                            ' CurrentPentad becomes the date of the last real pentad before the
                            ' first gap.
                            awbset.CurrentPentad = DateFunctions.PT2YMP(awbset.lastCurrentPPT_pentad, awbset.lastCurrentPPT_year)
                            awbset.AllPPTdataAreCurrent = False
                        Else
                            'if no non-average data exists, reset the last current pentad
                            awbset.lastCurrentPPT_pentad = 0
                            awbset.lastCurrentPPT_year = 0
                        End If
                    End If
                    If fillGapsWithClimatology Then
                        ' Setting this ByVal flag sends the rest of the loop to the
                        ' climatology-only branch, so no real pentad is read after the first gap.
                        ' The caller's flag is untouched.
                        UseClimPPT = True
                        InfoMessage6 = "Avg PPT"
                        If ReadPpt(aRegionSet, vals, adataset, pentad_year, pentad, True, True, useUserDefinedData, ErrMessage, True) = False Then
                            MsgBox("Failed Reading Climatological PPT", WarnMsgStyle)
                            Return False
                        End If
                        awbset.pptIsAnnual(yIndex) = False 'accept missing pentad data
                    ElseIf AbortWhenDataMissing Then
                        MsgBox("Failed Reading PPT", WarnMsgStyle)
                        Return False
                    Else
                        'fill with missing values
                        ReDim vals(aBilHeader.ncols * aBilHeader.nrows - 1)
                        ' missingvalue must fit in a Short, -32768 to 32767. The default -9999
                        ' fits. Later slots still try real reads.
                        For v = 0 To NumberofCells - 1
                            vals(v) = missingvalue
                        Next
                    End If
                Else
                    'save the details of the last succeful read pentad/Year
                    save_current = 1
                    saveAPPT_Pentad = pentad
                    saveAPPT_year = pentad_year
                    InfoMessage6 = "Ann PPT"
                    awbset.pptIsAnnual(yIndex) = True
                End If
            Else
                'Always use climatology (display purposes)
                InfoMessage6 = "Avg PPT"
                If ReadPpt(aRegionSet, vals, adataset, pentad_year, pentad, True, True, useUserDefinedData, ErrMessage, True) = False Then
                    MsgBox("Failed Reading Climatological PPT", WarnMsgStyle)
                    Return False
                End If
                awbset.pptIsAnnual(yIndex) = False
            End If

            For k = 0 To vals.GetUpperBound(0)
                awbset.ppt_cube(k, yIndex) = vals(k)
            Next
            yIndex = yIndex + 1
            InfoMessage7 = CInt(100 * yIndex / newpentadcount) & "%"
            pptpetLoadProgress_Value = 100 * yIndex / newpentadcount
        Next

        InfoMessage0 = ""
        InfoMessage1 = ""
        InfoMessage5 = ""
        InfoMessage6 = ""
        ' Only reached when every slot loaded. The Return False paths leave the wait cursor set.
        Cursor.Current = Cursors.Default

        Return True

    End Function

    ''' <summary>
    ''' Dekad precipitation loader using file name parts. Its cube has one column per dekad rather
    ''' than per pentad.
    ''' </summary>
    Public Function ReadPPT_cube_old(ByVal start_year As Integer, _
                                     ByRef awbset As WaterBalanceGridDataSet, _
                                     ByVal UseClimPPT As Boolean, _
                                     ByVal fillGapsWithClimatology As Boolean, _
                                     Optional ByVal AbortWhenDataMissing As Boolean = False, _
                                     Optional ByVal missingvalue As Integer = -9999, _
                                     Optional ByVal datafolder As String = "", _
                                     Optional ByVal pptpref As String = "ppt", _
                                     Optional ByVal pptdate As String = "YYYYEK", _
                                     Optional ByVal pptsuff As String = ".bil") As Boolean
        'dekadrange
        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim aBilHeader As BilHeader = GetHeaderFromRegionSet(aRegionSet)
        awbset.AllPPTdataAreCurrent = True

        InfoMessage1 = "Loading"
        Cursor.Current = Cursors.WaitCursor 'not quite sure why this is here
        InfoMessage1 = "Loading"
        InfoMessage2 = "Loading"
        InfoMessage3 = "Loading"
        Dim initialDekad As DekDate
        Dim dekadcount, newdekadcount As Integer
        Dim yIndex As Integer
        Dim vals() As Short
        Dim dial As MsgBoxResult
        Dim d2 As DekDate
        Dim tmpdekad As Integer
        Dim tmpyear As Integer
        Dim addeddekads As DekDate
        Dim save_current As Integer
        Dim dekadinitial As Integer
        Dim tmp_current As Boolean
        Dim start_search_dekad As DekDate
        Dim tmpdekadinitial As Integer
        Dim tmpdekadfinal As Integer
        Dim saveAPPT_YEK As Integer
        Dim saveAPPT_year As Integer
        Dim firstMissingPPT As Integer
        Dim v As Integer
        Dim j As Integer
        Dim NumberofCells As Integer
        Dim ErrMessage As String

        'initiliaze years, check if the number of dekads is less than 36
        'by searching when final dekad year is less than initial dekad
        'this takes into account the seasonal option
        If aRegionSet.finalDekad < aRegionSet.initialDekad Then
            ' Season crossing the year end. Example: initialDekad 30 and finalDekad 5 give 5 + 36
            ' - 30 + 18 = 29. That is 30 dekads, from dekad 24 to dekad 17 of the next year, again
            ' 12 past finalDekad.
            newdekadcount = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
        Else
            'use the basic mode
            newdekadcount = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
        End If

        initialDekad = DateFunctions.EK2YMK(aRegionSet.initialDekad, start_year)
        'take into consideration the start_search_dekad

        start_search_dekad = DateFunctions.SubtractDekads(initialDekad, 6)
        ''go back 6-dekad initially and then ADD the new number of dekads given start
        ''search at initialDekad
        addeddekads = DateFunctions.AddDekads(start_search_dekad, newdekadcount)

        ' The window starts 6 dekads before initialDekad and has newdekadcount + 1 slots, because
        ' the loop bound is inclusive. Example: initialDekad 10 and finalDekad 30 give 30 - 10 +
        ' 18 = 38. That is 39 dekads, from dekad 4 to dekad 6 of the next year, which is 12 past
        ' finalDekad.
        ReDim awbset.ppt_cube(aBilHeader.ncols * aBilHeader.nrows - 1, newdekadcount)
        ReDim awbset.pptIsAnnual(newdekadcount)

        'initalize more variables
        ReDim vals(aBilHeader.ncols * aBilHeader.nrows - 1)
        NumberofCells = aBilHeader.ncols * aBilHeader.nrows
        dekadinitial = aRegionSet.initialDekad
        yIndex = 0
        'reset the control variables
        save_current = 0
        firstMissingPPT = 1

        For dekadcount = 0 To newdekadcount
            d2 = DateFunctions.AddDekads(start_search_dekad, dekadcount)
            tmpyear = d2.Year
            tmpdekad = DateFunctions.YMK2EK(d2)
            InfoMessage0 = tmpyear & " " & tmpdekad
            awbset.pptIsAnnual(yIndex) = False
            If Not UseClimPPT Then
                Dim simulateddekad As Integer
                ' The dekad after the simulated current one is skipped and treated as missing.
                ' Example of the wrap: 36 + 1 = 37 becomes 1.
                simulateddekad = UserModelSettings.SimulatedCurrentDekad + 1
                If simulateddekad > 36 Then simulateddekad = simulateddekad - 36
                'no need to read the file if equal
                If UserModelSettings.UseSimulatedCurrentDekad And simulateddekad = tmpdekad Then
                    'the values are simply not read
                    tmp_current = False
                Else
                    tmp_current = ReadPpt_old(aRegionSet, tmpyear, tmpdekad, vals, False, True, ErrMessage, datafolder, pptpref, pptdate, pptsuff, False)
                    'leave the function if the first dekad is missing
                    If (dekadcount = 0) And Not tmp_current Then
                        Return False
                    End If
                End If
                If Not (tmp_current) Then
                    If firstMissingPPT = 1 Then
                        firstMissingPPT = 0
                        ' save_current is still 0 only when no real dekad was read before this
                        ' gap. The last-current fields are then zeroed and AllPPTdataAreCurrent
                        ' stays True.
                        If save_current = 1 Then
                            'if conditions permit, just read the most recent non-annual data
                            awbset.lastCurrentPPT_dekad = saveAPPT_YEK
                            awbset.lastCurrentPPT_year = saveAPPT_year
                            ' CurrentDekad becomes the date of the last real dekad before the
                            ' first gap.
                            awbset.CurrentDekad = DateFunctions.EK2YMK(awbset.lastCurrentPPT_dekad, awbset.lastCurrentPPT_year)
                            awbset.AllPPTdataAreCurrent = False
                        Else
                            'if no non-average data exists, reset the last current dekad
                            awbset.lastCurrentPPT_dekad = 0
                            awbset.lastCurrentPPT_year = 0
                        End If
                    End If
                    If fillGapsWithClimatology Then

                        ' Setting this ByVal flag sends the rest of the loop to the
                        ' climatology-only branch, so no real dekad is read after the first gap.
                        ' The caller's flag is untouched.
                        UseClimPPT = True
                        InfoMessage6 = "Avg PPT"
                        If Not ReadPpt_old(aRegionSet, tmpyear, tmpdekad, vals, True, True, ErrMessage, datafolder, pptpref, pptdate, pptsuff, False) Then
                            MsgBox("Failed Reading Climatological PPT", WarnMsgStyle)
                            Return False
                        End If
                        awbset.pptIsAnnual(yIndex) = False 'accept missing dekadal data
                    ElseIf AbortWhenDataMissing Then
                        MsgBox("Failed Reading PPT", WarnMsgStyle)
                        Return False
                    Else
                        'fill with missing values
                        ReDim vals(aBilHeader.ncols * aBilHeader.nrows - 1)
                        ' missingvalue must fit in a Short, -32768 to 32767. The default -9999
                        ' fits. Later dekads still try real reads.
                        For v = 0 To NumberofCells - 1
                            vals(v) = missingvalue
                        Next
                    End If
                Else
                    'save the details of the last succeful read dekad/Year
                    save_current = 1
                    saveAPPT_YEK = tmpdekad
                    saveAPPT_year = tmpyear
                    InfoMessage6 = "Ann PPT"
                    awbset.pptIsAnnual(yIndex) = True
                End If
            Else
                'Always use climatology (display purposes)
                InfoMessage6 = "Avg PPT"
                If Not ReadPpt_old(aRegionSet, tmpyear, tmpdekad, vals, True, True, ErrMessage, datafolder, pptpref, pptdate, pptsuff, False) Then
                    MsgBox("Failed Reading Climatological PPT", WarnMsgStyle)
                    Return False
                End If
                awbset.pptIsAnnual(yIndex) = False 'accept missing dekadal data
            End If

            ' yIndex always equals dekadcount, so column n holds the dekad n steps after
            ' start_search_dekad.
            For j = 0 To vals.GetUpperBound(0)
                awbset.ppt_cube(j, yIndex) = vals(j)
            Next
            yIndex = yIndex + 1
            InfoMessage7 = CInt(100 * yIndex / newdekadcount) & "%"
            pptpetLoadProgress_Value = 100 * yIndex / newdekadcount
        Next

        InfoMessage0 = ""
        InfoMessage1 = ""
        InfoMessage5 = ""
        InfoMessage6 = ""
        ' Only reached when every slot loaded. The Return False paths leave the wait cursor set.
        Cursor.Current = Cursors.Default

        Return True

    End Function

    ''' <summary>
    ''' Dekad precipitation loader reading through adataset. Same window, gap and early-stop rules
    ''' as ReadPPT_cube_old.
    ''' </summary>
    Public Function ReadPPT_cube(ByVal start_year As Integer, _
                                 ByRef awbset As WaterBalanceGridDataSet, _
                                 ByVal adataset As ClimateDataset, _
                                 ByVal UseClimPPT As Boolean, _
                                 ByVal fillGapsWithClimatology As Boolean, _
                                 Optional ByVal AbortWhenDataMissing As Boolean = False, _
                                 Optional ByVal missingvalue As Integer = -9999, _
                                 Optional ByVal useUserDefinedData As Boolean = False) As Boolean


        'dekadrange
        Dim aRegionSet As RegionSet = awbset.aRegionSet
        Dim aBilHeader As BilHeader = GetHeaderFromRegionSet(aRegionSet)
        awbset.AllPPTdataAreCurrent = True

        InfoMessage1 = "Loading"
        Cursor.Current = Cursors.WaitCursor 'not quite sure why this is here
        InfoMessage1 = "Loading"
        InfoMessage2 = "Loading"
        InfoMessage3 = "Loading"
        Dim initialDekad As DekDate
        Dim dekadcount, newdekadcount As Integer
        Dim yIndex As Integer
        Dim vals() As Short
        Dim dial As MsgBoxResult
        Dim d2 As DekDate
        Dim tmpdekad As Integer
        Dim tmpyear As Integer
        Dim addeddekads As DekDate
        Dim save_current As Integer
        Dim dekadinitial As Integer
        Dim tmp_current As Boolean
        Dim start_search_dekad As DekDate
        Dim tmpdekadinitial As Integer
        Dim tmpdekadfinal As Integer
        Dim saveAPPT_YEK As Integer
        Dim saveAPPT_year As Integer
        Dim firstMissingPPT As Integer
        Dim v As Integer
        Dim j As Integer
        Dim NumberofCells As Integer
        Dim ErrMessage As String

        'initiliaze years, check if the number of dekads is less than 36
        'by searching when final dekad year is less than initial dekad
        'this takes into account the seasonal option
        If aRegionSet.finalDekad < aRegionSet.initialDekad Then
            ' Season crossing the year end: 36 is added so the count stays positive. Example: 30
            ' to 5 gives 29.
            newdekadcount = aRegionSet.finalDekad + 36 - aRegionSet.initialDekad + 18
        Else
            'use the basic mode
            newdekadcount = aRegionSet.finalDekad - aRegionSet.initialDekad + 18
        End If

        initialDekad = DateFunctions.EK2YMK(aRegionSet.initialDekad, start_year)
        'take into consideration the start_search_dekad

        start_search_dekad = DateFunctions.SubtractDekads(initialDekad, 6)
        addeddekads = DateFunctions.AddDekads(start_search_dekad, newdekadcount)

        ' Cells on the first index, dekads on the second. There are newdekadcount + 1 columns,
        ' matching the inclusive loop. Starting 6 dekads early with + 18 in the count ends the
        ' window 12 dekads past finalDekad.
        ReDim awbset.ppt_cube(aBilHeader.ncols * aBilHeader.nrows - 1, newdekadcount)
        ReDim awbset.pptIsAnnual(newdekadcount)

        'initalize more variables
        ReDim vals(aBilHeader.ncols * aBilHeader.nrows - 1)
        NumberofCells = aBilHeader.ncols * aBilHeader.nrows
        dekadinitial = aRegionSet.initialDekad
        yIndex = 0
        'reset the control variables
        save_current = 0
        firstMissingPPT = 1
        For dekadcount = 0 To newdekadcount
            d2 = DateFunctions.AddDekads(start_search_dekad, dekadcount)
            tmpyear = d2.Year
            tmpdekad = DateFunctions.YMK2EK(d2)
            InfoMessage0 = tmpyear & " " & tmpdekad
            awbset.pptIsAnnual(yIndex) = False
            If Not UseClimPPT Then
                Dim simulateddekad As Integer
                ' The dekad after the simulated current one is skipped and treated as missing.
                ' Example of the wrap: 36 + 1 = 37 becomes 1.
                simulateddekad = UserModelSettings.SimulatedCurrentDekad + 1
                If simulateddekad > 36 Then simulateddekad = simulateddekad - 36
                'no need to read the file if equal
                If UserModelSettings.UseSimulatedCurrentDekad And simulateddekad = tmpdekad Then
                    'the values are simply not read
                    tmp_current = False
                Else
                    tmp_current = ReadPpt(aRegionSet, vals, adataset, tmpyear, tmpdekad, False, True, useUserDefinedData, ErrMessage, False)
                    'leave the function if the first dekad is missing
                    If (dekadcount = 0) And Not tmp_current Then
                        Return False
                    End If
                End If

                If Not (tmp_current) Then
                    If firstMissingPPT = 1 Then
                        firstMissingPPT = 0
                        ' save_current is still 0 only when no real dekad was read before this
                        ' gap. The last-current fields are then zeroed and AllPPTdataAreCurrent
                        ' stays True.
                        If save_current = 1 Then
                            'if conditions permit, just read the most recent non-annual data
                            awbset.lastCurrentPPT_dekad = saveAPPT_YEK
                            awbset.lastCurrentPPT_year = saveAPPT_year
                            ' CurrentDekad becomes the date of the last real dekad before the
                            ' first gap.
                            awbset.CurrentDekad = DateFunctions.EK2YMK(awbset.lastCurrentPPT_dekad, awbset.lastCurrentPPT_year)
                            awbset.AllPPTdataAreCurrent = False
                        Else
                            'if no non-average data exists, reset the last current dekad
                            awbset.lastCurrentPPT_dekad = 0
                            awbset.lastCurrentPPT_year = 0

                        End If
                    End If
                    If fillGapsWithClimatology Then
                        ' Setting this ByVal flag sends the rest of the loop to the
                        ' climatology-only branch, so no real dekad is read after the first gap.
                        ' The caller's flag is untouched.
                        UseClimPPT = True
                        InfoMessage6 = "Avg PPT"
                        If ReadPpt(aRegionSet, vals, adataset, tmpyear, tmpdekad, True, True, useUserDefinedData, ErrMessage, False) = False Then
                            MsgBox("Failed Reading Climatological PPT", WarnMsgStyle)
                            Return False
                        End If
                        awbset.pptIsAnnual(yIndex) = False 'accept missing dekadal data
                    ElseIf AbortWhenDataMissing Then
                        MsgBox("Failed Reading PPT", WarnMsgStyle)
                        Return False
                    Else
                        'fill with missing values
                        ReDim vals(aBilHeader.ncols * aBilHeader.nrows - 1)
                        ' missingvalue must fit in a Short, -32768 to 32767. The default -9999
                        ' fits. Later dekads still try real reads.
                        For v = 0 To NumberofCells - 1
                            vals(v) = missingvalue
                        Next
                    End If
                Else
                    'save the details of the last succeful read dekad/Year
                    save_current = 1
                    saveAPPT_YEK = tmpdekad
                    saveAPPT_year = tmpyear
                    InfoMessage6 = "Ann PPT"
                    awbset.pptIsAnnual(yIndex) = True
                End If
            Else
                'Always use climatology (display purposes)
                InfoMessage6 = "Avg PPT"
                If ReadPpt(aRegionSet, vals, adataset, tmpyear, tmpdekad, True, True, useUserDefinedData, ErrMessage, False) = False Then
                    MsgBox("Failed Reading Climatological PPT", WarnMsgStyle)
                    Return False
                End If
                awbset.pptIsAnnual(yIndex) = False 'accept missing dekadal data

            End If

            ' yIndex always equals dekadcount, so column n holds the dekad n steps after
            ' start_search_dekad.
            For j = 0 To vals.GetUpperBound(0)
                awbset.ppt_cube(j, yIndex) = vals(j)
            Next
            yIndex = yIndex + 1

            InfoMessage7 = CInt(100 * yIndex / newdekadcount) & "%"
            pptpetLoadProgress_Value = 100 * yIndex / newdekadcount

        Next

        InfoMessage0 = ""
        InfoMessage1 = ""
        InfoMessage5 = ""
        InfoMessage6 = ""
        ' Only reached when every slot loaded. The Return False paths leave the wait cursor set.
        Cursor.Current = Cursors.Default

        Return True

    End Function


End Module
