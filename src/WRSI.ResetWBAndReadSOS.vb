' Resets per-cell water balance state and loads start-of-season (SOS) grids, PET grids and
' rainfall grids, each clipped and resampled to an analysis region. State lives in two forms: 1D
' arrays inside a WaterBalanceGridDataSet, indexed by cell, and module-level 2D arrays indexed
' (column, row) and sized by nCols and nRows. The SOS loaders either write one constant into every
' masked cell or read a BIL image through the MapIO readers. The image loaders report failure by
' returning False. Depending on the silently flag, they also show a message box or write the text
' into the ByRef ErrrMsg.
Imports System.IO
Imports gisfunctions.MapIO
Imports System.Math
Imports gisfunctions.gisTypes
Imports ICSharpCode.SharpZipLib.Zip
Imports Ionic.Zip
Imports gisfunctions

Partial Module WRSI

    'WB Model Grid-Based Data


    Public Sub resetWBcalcsdata_gridExceptWaterInputs(ByRef awbset As WaterBalanceGridDataSet)

        ' The header is used only for its nrows and ncols. Its product sets the loop length, so
        ' every grid of the set touched below must hold at least nrows*ncols elements or the loop
        ' throws IndexOutOfRangeException.
        Dim dummyheader As BilHeader = GetHeaderFromRegionSet(awbset.aRegionSet)

        For ii As Integer = 0 To dummyheader.nrows * dummyheader.ncols - 1

            ' Current-step soil water, season progress and index values go back to their empty
            ' state. sos_grid and mask_grid are not touched, so a reset keeps the loaded start of
            ' season and the mask.
            awbset.fracseason_grid(ii) = 0.0
            awbset.percentSeason_grid(ii) = 0.0
            awbset.swat_grid(ii) = 0.0
            awbset.top15cm_swat_grid(ii) = 0.0
            awbset.swi_grid(ii) = 0
            awbset.swr_grid(ii) = 0.0
            awbset.set_grid(ii) = 0.0
            awbset.wrsi_grid(ii) = 100

            ' The running extremes are cleared here, so a later season cannot inherit a peak
            ' surplus or deficit from an earlier one.
            awbset.maxSurplusWater(ii) = 0.0
            awbset.maxWaterDeficit(ii) = 0.0

            'DownWardCapacity globals
            'Total Water deficits and surpluses
            awbset.totalWaterDeficit(ii) = 0.0
            awbset.totalSurplusWater(ii) = 0.0

            ' The same surplus and deficit totals are kept separately for each crop stage
            ' (initial, veg, flower, ripe). All four pairs must be cleared together, or stage sums
            ' would no longer add up to the season totals.
            awbset.totalSurplusWaterInitial(ii) = 0.0
            awbset.totalWaterDeficitInitial(ii) = 0.0

            awbset.totalSurplusWaterVeg(ii) = 0.0
            awbset.totalWaterDeficitVeg(ii) = 0.0

            awbset.totalSurplusWaterFlower(ii) = 0.0
            awbset.totalWaterDeficitFlower(ii) = 0.0

            awbset.totalSurplusWaterRipe(ii) = 0.0
            awbset.totalWaterDeficitRipe(ii) = 0.0

            ' Stage totals of actual evapotranspiration and water requirement are zeroed per
            ' stage, in step with the stage surplus and deficit totals above.
            awbset.totalAETflower(ii) = 0.0
            awbset.totalAETinitial(ii) = 0.0
            awbset.totalAETripe(ii) = 0.0
            awbset.totalAETveg(ii) = 0.0
            awbset.totalWRflower(ii) = 0.0
            awbset.totalWRinitial(ii) = 0.0
            awbset.totalWRripe(ii) = 0.0
            awbset.totalWRveg(ii) = 0.0

            ' Byte.MinValue is 0. Because this assignment comes later in the same iteration, it is
            ' the value each wrsi_grid cell keeps after the reset.
            awbset.wrsi_grid(ii) = Byte.MinValue

            awbset.fracseason_grid(ii) = 0.0
            awbset.percentSeason_grid(ii) = 0.0
            awbset.swat_grid(ii) = 0.0
            awbset.set_grid(ii) = 0.0
            awbset.swi_grid(ii) = 0.0
            awbset.swr_grid(ii) = 0.0

            ' Permanant wilting var(s)
            awbset.wilting1_grid(ii) = 0
            ' Wilting state is cleared, so a cell counts as not wilted and has no wilt date until
            ' the model marks it again.
            awbset.wilting2_grid(ii) = 0
            awbset.wrsianom_grid(ii) = 0
            awbset.wrsiclim_grid(ii) = 0
            awbset.IsPermWilted_grid(ii) = 0
            awbset.PermWiltDate_grid(ii) = 0

        Next
    End Sub

    ''' <summary>
    ''' Resets the module-level 2D arrays rather than a grid data set. It loops over all nCols by
    ''' nRows cells, so each array must already be allocated at least that large. Here wrsiData ends
    ''' at 100, and the AET, water requirement and wilting1/2 totals reset in the grid version are
    ''' not touched.
    ''' </summary>
    Public Sub resetWBdata()

        For colCounter As Int32 = 0 To nCols - 1
            For rowCounter As Int32 = 0 To nRows - 1
                fracSeasonData(colCounter, rowCounter) = 0
                percentSeasonData(colCounter, rowCounter) = 0
                swatData(colCounter, rowCounter) = 0
                top15cmsoilwater(colCounter, rowCounter) = 0
                swiData(colCounter, rowCounter) = 0
                swrData(colCounter, rowCounter) = 0
                setData(colCounter, rowCounter) = 0
                wrsiData(colCounter, rowCounter) = 100

                maxSurplusWater(colCounter, rowCounter) = 0
                maxWaterDeficit(colCounter, rowCounter) = 0

                'Downward capacity special globals
                totalSurplusWaterInitial(colCounter, rowCounter) = 0
                ' The per-stage surplus and deficit totals are zeroed pair by pair, matching the
                ' stage split used in the grid version.
                totalWaterDeficitInitial(colCounter, rowCounter) = 0

                totalSurplusWaterVeg(colCounter, rowCounter) = 0
                totalWaterDeficitVeg(colCounter, rowCounter) = 0

                totalSurplusWaterFlower(colCounter, rowCounter) = 0
                totalWaterDeficitFlower(colCounter, rowCounter) = 0

                totalSurplusWaterRipe(colCounter, rowCounter) = 0
                totalWaterDeficitRipe(colCounter, rowCounter) = 0

                ' IsPermWilted and PermWiltDate go back to 0, so no cell carries a wilt flag or
                ' date into the new run.
                IsPermWilted(colCounter, rowCounter) = 0
                PermWiltDate(colCounter, rowCounter) = 0
            Next
        Next

        ' The run clock also moves back, to initialYear and the region's initial dekad. A new run
        ' therefore starts at the season's first step, not where the last run stopped.
        currentYear = initialYear
        currentDekad = UserModelSettings.UserRegionSet.initialDekad
    End Sub

    ''' <summary>
    ''' Fills the module-level 2D sosData. For any SOStype other than Dekad, Climatological or File,
    ''' no Return runs, and the function yields the Boolean default, False.
    ''' </summary>
    Public Function ReadSOS(sos_type As SOStype, silently As Boolean, Optional ByRef ErrrMsg As String = "") As Boolean

        If sos_type = SOStype.Dekad Then

            ' Only cells with maskData > 0 get the user's SOS dekad; cells outside the mask keep
            ' whatever sosData held. sosData must already be allocated to nCols by nRows.
            For rowCounter As Int32 = 0 To nRows - 1
                For colCounter As Int32 = 0 To nCols - 1
                    If maskData(colCounter, rowCounter) > 0 Then
                        sosData(colCounter, rowCounter) = UserModelSettings.SOSdekad
                    End If
                Next
            Next
            Return True

        ElseIf sos_type = SOStype.Climatological Or sos_type = SOStype.File Then

            Dim sosFileName As String
            ' A climatological start uses the region's climatology file, and a File start uses the
            ' user-chosen SOS file.
            If sos_type = SOStype.Climatological Then
                sosFileName = UserModelSettings.UserRegionSet.sosClimName
            ElseIf sos_type = SOStype.File Then
                sosFileName = UserModelSettings.SOSname
            End If
            ' A header with ncols = 0 is treated as unreadable or missing. In that case the
            ' function returns False at the outer Else, with no message and no change to ErrrMsg.
            Dim tSOSheader As BilHeader = ReadBil_HeaderFile(sosFileName)

            If Not tSOSheader.ncols = 0 Then
                ' Clearing sosData first means that a Nothing after the read can only mean the
                ' read failed, never stale data from a previous run.
                sosData = Nothing
                Dim ReadImageOK As Boolean = True


                'Read SOS file
                Dim farea As BilHeader = GetHeaderFromRegionSet(UserModelSettings.UserRegionSet)
                ' The image is clipped and resampled to the user region's extent. sosData
                ' therefore takes the size of that region, replacing the earlier allocation.
                ReadClipResampleAnyBilImageTo2DArray(sosFileName, farea, sosData,
                        -9999999, -9999999, -9999)
                If IsNothing(sosData) Then ReadImageOK = False


                ' ErrrMsg is never passed to the reader, so the specific reason added to the
                ' message is whatever text the caller put in ErrrMsg. In silent mode, the prefix
                ' is put in front of that text.
                If Not ReadImageOK Then
                    If Not silently Then
                        MsgBox("SOS Image is smaller than analysis area specified in the current region. " _
                               & "Cannot load it up. Try changing the file or changing your region settings." + ErrrMsg, MsgBoxStyle.Exclamation)
                    Else
                        ErrrMsg = "SOS image could not be loaded up. Stopping model run. Specific reason is: " + ErrrMsg
                    End If
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If

        End If

    End Function

    ''' <summary>
    ''' Same three SOS sources as the 2D version, but the result goes into wbset.sos_grid as a 1D
    ''' cell array.
    ''' </summary>
    Public Function ReadSOS(sos_type As SOStype, ByRef wbset As WaterBalanceGridDataSet, silently As Boolean, Optional ByRef ErrrMsg As String = "") As Boolean

        If sos_type = SOStype.Dekad Then

            ' The cell count comes from the current length of sos_grid, so sos_grid must be
            ' allocated. mask_grid must be at least as long, or the loop throws.
            Dim nRowsCols = wbset.sos_grid.GetUpperBound(0) + 1
            For ii As Int32 = 0 To nRowsCols - 1
                If wbset.mask_grid(ii) > 0 Then
                    wbset.sos_grid(ii) = UserModelSettings.SOSdekad
                End If
            Next
            Return True

        ElseIf sos_type = SOStype.Climatological Or sos_type = SOStype.File Then

            Dim sosFileName As String
            If sos_type = SOStype.Climatological Then
                sosFileName = UserModelSettings.UserRegionSet.sosClimName
            ElseIf sos_type = SOStype.File Then
                sosFileName = UserModelSettings.SOSname
            End If

            'Read the file header to get the size that it should be
            Dim tSOSheader As BilHeader = ReadBil_HeaderFile(sosFileName)
            Dim aheader = GetHeaderFromRegionSet(wbset.aRegionSet)

            If Not tSOSheader.ncols = 0 Then
                wbset.sos_grid = Nothing
                Dim ReadImageOK As Boolean = True

                'Read SOS file
                Dim farea As BilHeader = GetHeaderFromRegionSet(UserModelSettings.UserRegionSet)
                ' 255 is passed here, where the 2D reader gets -9999.
                ReadClipResampleAnyBilImageTo1DArray(sosFileName, farea, wbset.sos_grid,
                                                     -9999999, -9999999, 255)
                If IsNothing(wbset.sos_grid) Then ReadImageOK = False

                ' Failure is detected only by sos_grid being Nothing after the read, following the
                ' same reporting path as the 2D overload.
                If Not ReadImageOK Then
                    If Not silently Then
                        MsgBox("SOS Image is smaller than analysis area specified in the current region. " _
                               & "Cannot load it up. Try changing the file or changing your region settings." + ErrrMsg, MsgBoxStyle.Exclamation)
                    Else
                        ErrrMsg = "SOS image could not be loaded up. Stopping model run. Specific reason is: " + ErrrMsg
                    End If
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If

        End If

    End Function

    ''' <summary>
    ''' The pentad form of ReadSOS. A constant start uses SOSpentad, and a dekad SOS file is
    ''' converted to pentad values after reading.
    ''' </summary>
    Public Function ReadSOS_Pentad(sos_type As SOStype, ByRef wbset As WaterBalanceGridDataSet, silently As Boolean, Optional ByRef ErrrMsg As String = "") As Boolean

        If sos_type = SOStype.Dekad Then

            ' Same precondition as the dekad overload: sos_grid and mask_grid must already exist
            ' with matching lengths, and only masked cells get the constant.
            Dim nRowsCols = wbset.sos_grid.GetUpperBound(0) + 1
            For ii As Int32 = 0 To nRowsCols - 1
                If wbset.mask_grid(ii) > 0 Then
                    wbset.sos_grid(ii) = UserModelSettings.SOSpentad
                End If
            Next
            Return True

        ElseIf sos_type = SOStype.Climatological Or sos_type = SOStype.File Then

            Dim sosFileName As String
            If sos_type = SOStype.Climatological Then
                sosFileName = UserModelSettings.UserRegionSet.sosClimName
            ElseIf sos_type = SOStype.File Then
                sosFileName = UserModelSettings.SOSname
            End If

            'Read the file header to get the size that it should be
            Dim tSOSheader As BilHeader = ReadBil_HeaderFile(sosFileName)
            Dim aheader = GetHeaderFromRegionSet(wbset.aRegionSet)

            If Not tSOSheader.ncols = 0 Then
                wbset.sos_grid = Nothing
                Dim ReadImageOK As Boolean = True

                'Read SOS file
                Dim farea As BilHeader = GetHeaderFromRegionSet(UserModelSettings.UserRegionSet)
                ' The read again uses the user region's extent. The conversion below works only on
                ' what was read.
                ReadClipResampleAnyBilImageTo1DArray(sosFileName, farea, wbset.sos_grid,
                                                     -9999999, -9999999, 255)

                'Detect time interval of SOS file
                Dim tInterval As TimeInterval = ReadTimeIntervalFromDescription(sosFileName)
                ' The IsNothing test keeps the conversion loop from running on a failed read. The
                ' failure itself is still caught at the check below.
                If tInterval = TimeInterval.Dekad AndAlso Not IsNothing(wbset.sos_grid) Then
                    For ii As Int32 = 0 To wbset.sos_grid.GetUpperBound(0)
                        ' Each value is doubled except 50 and 60, which become 150 and 160. For
                        ' example, 12 becomes 24, 50 becomes 150 and 60 becomes 160.
                        If wbset.sos_grid(ii) = 50 Then
                            wbset.sos_grid(ii) = 150
                        ElseIf wbset.sos_grid(ii) = 60 Then
                            wbset.sos_grid(ii) = 160
                        Else
                            wbset.sos_grid(ii) *= 2
                        End If
                    Next
                End If

                ' This failure check comes after the conversion, so a failed read still gets the
                ' same message and False result as in ReadSOS.
                If IsNothing(wbset.sos_grid) Then ReadImageOK = False

                If Not ReadImageOK Then
                    If Not silently Then
                        MsgBox("SOS Image is smaller than analysis area specified in the current region. " _
                               & "Cannot load it up. Try changing the file or changing your region settings." + ErrrMsg, MsgBoxStyle.Exclamation)
                    Else
                        ErrrMsg = "SOS image could not be loaded up. Stopping model run. Specific reason is: " + ErrrMsg
                    End If
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If

        End If

    End Function

    ''' <summary>
    ''' Loads the region's SOS climatology into the module-level 2D sosClim, separate from sosData.
    ''' This lets both the climatology and the run's own start dates be held at once.
    ''' </summary>
    Public Function ReadClimSOS(silently As Boolean, Optional ByRef ErrrMsg As String = "") As Boolean

        Dim sosFileName As String
        sosFileName = UserModelSettings.UserRegionSet.sosClimName
        Dim tSOSheader As BilHeader = ReadBil_HeaderFile(sosFileName)

        ' A header with ncols = 0 returns False without a message, as in ReadSOS.
        If Not tSOSheader.ncols = 0 Then

            ' Clearing sosClim first means that Nothing after the read marks failure rather than
            ' an older climatology.
            sosClim = Nothing

            Dim ReadImageOK As Boolean = True

            'Read SOS file
            Dim farea As BilHeader = GetHeaderFromRegionSet(UserModelSettings.UserRegionSet)
            ReadClipResampleAnyBilImageTo2DArray(sosFileName, farea, sosClim,
                    -9999999, -9999999, -9999)
            If IsNothing(sosClim) Then ReadImageOK = False

            If Not ReadImageOK Then
                If Not silently Then
                    MsgBox("SOS Climatology Image is smaller than analysis area specified in the current region. " _
                           & "Cannot load it up. Try changing your region's map extent settings or using a different SOS climatology file." +
                           vbCrLf + "SPECIFIC ERROR:" + vbCrLf + ErrrMsg, MsgBoxStyle.Exclamation)
                Else
                    ' In silent mode, ErrrMsg is replaced by the text "1" instead of a
                    ' description. Any text the caller passed in is lost.
                    ErrrMsg = CStr(1)
                End If
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Reads one dekad of PET into petGrid, clipped to aregionset's own extent rather than the user
    ''' region. It reads either the long-term average file for that dekad or the file for the given
    ''' year and dekad.
    ''' </summary>
    Public Function ReadPet_old_reallyold(aregionset As RegionSet, ByVal year As Integer, ByVal dekad As Integer,
        ByRef petGrid() As Int16,
        UseLongTermAvg As Boolean,
        silently As Boolean,
        Optional ByRef ErrrMsg As String = "") As Boolean

        Dim analysisDefaultHeader As BilHeader = GetHeaderFromRegionSet(aregionset)

        Dim petfile As String
        ' petGrid is cleared up front, so every False return leaves the caller holding Nothing
        ' rather than an earlier dekad's grid.
        petGrid = Nothing

        If UseLongTermAvg Then
            ' Dekads are padded to two digits. Dekad 5 gives PET\pet05.bil, and dekad 23 gives
            ' PET\pet23.bil.
            If dekad > 9 Then
                petfile = aregionset.WRSIDataFolder + "\PET\pet" & dekad & ".bil"
            Else
                petfile = aregionset.WRSIDataFolder + "\PET\pet0" & dekad & ".bil"
            End If

            Dim datHeaderPet As BilHeader = ReadBil_HeaderFile(petfile)
            ' A missing or unreadable header returns False without a message and without touching
            ' ErrrMsg.
            If Not datHeaderPet.ncols = 0 Then
                ReadClipResampleAnyBilImageTo1DArray(petfile, analysisDefaultHeader, petGrid, -9999999, -9999999, -9999)

                ' Nothing after the read means the file could not cover the region. The message
                ' goes to ErrrMsg when silent, or to a message box otherwise.
                If IsNothing(petGrid) Then

                    If silently Then
                        ErrrMsg = "Climatological PET Image data for dekad " & dekad & " is smaller than analysis area specified in the " _
                               & "current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file." + vbCrLf +
                               "SPECIFIC ERROR:" + vbCrLf + ErrrMsg
                    Else
                        MsgBox("Climatological PET Image data for dekad " & dekad & " is smaller than analysis area specified in the " _
                               & "current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file." +
                               vbCrLf + "SPECIFIC ERROR:" + vbCrLf + ErrrMsg, MsgBoxStyle.Exclamation)
                    End If
                    Return False
                End If
                Return True
            Else
                Return False
            End If
        Else
            ' The yearly form puts the year before the padded dekad. For dekad 5 the file is "pet"
            ' & year & "05" & ".bil", and for dekad 23 it is "pet" & year & "23" & ".bil".
            If dekad > 9 Then
                petfile = aregionset.WRSIDataFolder + "\PET\pet" & year & dekad & ".bil"
            Else
                petfile = aregionset.WRSIDataFolder + "\PET\pet" & year & "0" & dekad & ".bil"
            End If

            Dim datHeaderPet As BilHeader = ReadBil_HeaderFile(petfile)
            If Not datHeaderPet.ncols = 0 Then

                ' Same read and failure test as the long-term branch. The message here names the
                ' year as well as the dekad.
                ReadClipResampleAnyBilImageTo1DArray(petfile, analysisDefaultHeader, petGrid, -9999999, -9999999, -9999)

                If IsNothing(petGrid) Then
                    If silently Then
                        ErrrMsg = "PET Image data for " & year & " dekad " & dekad & " is smaller than analysis area " _
                               & "specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file. " +
                               "You can use menu item 'Tools > View Available Data' to see which files are off-region. " + vbCrLf +
                               "SPECIFIC ERROR:" + vbCrLf + ErrrMsg + vbCrLf +
                               "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad."

                    Else
                        MsgBox("PET Image data for " & year & " dekad " & dekad & " is smaller than analysis area " _
                               & "specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file. " +
                               "You can use menu item 'Tools > View Available Data' to see which files are off-region. " + vbCrLf +
                               "SPECIFIC ERROR:" + vbCrLf + ErrrMsg + vbCrLf +
                               "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad.",
                               MsgBoxStyle.Exclamation)
                    End If
                    Return False
                End If

                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Mirrors the PET reader for rainfall. It reads from the PPT folder with the ppt prefix into
    ''' pptGrid, using the same padding, extent and failure handling.
    ''' </summary>
    Public Function ReadPpt_old_reallyold(aregionset As RegionSet, ByVal year As Integer, ByVal dekad As Integer,
        ByRef pptGrid() As Int16,
        UseLongTermAvg As Boolean,
        silently As Boolean,
        Optional ByRef ErrrMsg As String = "") As Boolean

        Dim analysisDefaultHeader As BilHeader = GetHeaderFromRegionSet(aregionset)

        Dim pptfile As String
        ' pptGrid is cleared first, so a False return always leaves it Nothing.
        pptGrid = Nothing

        If UseLongTermAvg Then
            ' Padding works as for PET: dekad 7 gives PPT\ppt07.bil, and dekad 12 gives
            ' PPT\ppt12.bil.
            If dekad > 9 Then
                pptfile = aregionset.WRSIDataFolder + "\PPT\ppt" & dekad & ".bil"
            Else
                pptfile = aregionset.WRSIDataFolder + "\PPT\ppt0" & dekad & ".bil"
            End If

            Dim datHeaderPpt As BilHeader = ReadBil_HeaderFile(pptfile)
            ' A header with ncols = 0 returns False silently, so callers cannot tell a missing
            ' file apart from a read failure by the message alone.
            If Not datHeaderPpt.ncols = 0 Then
                ReadClipResampleAnyBilImageTo1DArray(pptfile, analysisDefaultHeader, pptGrid, -9999999, -9999999, -9999)

                If IsNothing(pptGrid) Then

                    If silently Then
                        ErrrMsg = "Climatological PPT Image data for dekad " & dekad & " is smaller than analysis area specified in the " _
                               & "current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file." + vbCrLf +
                               "SPECIFIC ERROR:" + vbCrLf + ErrrMsg
                    Else
                        MsgBox("Climatological PPT Image data for dekad " & dekad & " is smaller than analysis area specified in the " _
                               & "current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file." +
                               vbCrLf + "SPECIFIC ERROR:" + vbCrLf + ErrrMsg, MsgBoxStyle.Exclamation)
                    End If
                    Return False
                End If

                Return True
            Else
                Return False
            End If
        Else
            ' Yearly rainfall file names put the year before the two-digit dekad, matching the PET
            ' names.
            If dekad > 9 Then
                pptfile = aregionset.WRSIDataFolder + "\PPT\ppt" & year & dekad & ".bil"
            Else
                pptfile = aregionset.WRSIDataFolder + "\PPT\ppt" & year & "0" & dekad & ".bil"
            End If

            Dim datHeaderPpt As BilHeader = ReadBil_HeaderFile(pptfile)
            If Not datHeaderPpt.ncols = 0 Then

                ReadClipResampleAnyBilImageTo1DArray(pptfile, analysisDefaultHeader, pptGrid, -9999999, -9999999, -9999)

                ' Nothing after the read is the only failure test. Silent callers get the full
                ' text in ErrrMsg, which includes whatever reason they passed in.
                If IsNothing(pptGrid) Then
                    If silently Then
                        ErrrMsg = "PPT Image data for " & year & " dekad " & dekad & " is smaller than analysis area " _
                               & "specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file. " +
                               "You can use menu item 'Tools > View Available Data' to see which files are off-region. " + vbCrLf +
                               "SPECIFIC ERROR:" + vbCrLf + ErrrMsg + vbCrLf +
                               "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad."

                    Else
                        MsgBox("PPT Image data for " & year & " dekad " & dekad & " is smaller than analysis area " _
                               & "specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file. " +
                               "You can use menu item 'Tools > View Available Data' to see which files are off-region. " + vbCrLf +
                               "SPECIFIC ERROR:" + vbCrLf + ErrrMsg + vbCrLf +
                               "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad.",
                               MsgBoxStyle.Exclamation)
                    End If
                    Return False
                End If

                Return True
            Else
                Return False
            End If
        End If

    End Function

End Module
