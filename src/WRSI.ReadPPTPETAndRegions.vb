' Loads one period's potential evapotranspiration (PET) or precipitation (PPT) raster into a Short
' array laid out on the current region's grid, and rebuilds the shared regionList from the .region
' files on disk. Each reader follows the same order: it picks a data folder, makes sure that
' folder ends in a backslash, and takes the target header from the region set. It then empties the
' output array, builds both the actual-period and the long-term-average file names, and checks the
' chosen file's header. Only then does it read and resample the file, reporting failure through
' ErrrMsg or a message box. The ReadPet and ReadPpt readers take naming from fixed defaults or a
' ClimateDataset, while ReadPet_old and ReadPpt_old take folder, prefix, date format and suffix as
' optional arguments.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Imports Ionic.Zip
Imports gisfunctions
Imports gisfunctions.gisTypes
Imports GeoCLIMv1.WRSI
Imports GeoCLIMv1.DateFunctions
Partial Module WRSI

#Region "Data Reading"
    ''' <summary>
    ''' Reads one PET grid for a region, with the caller supplying the folder, file prefix, date
    ''' format and suffix. It returns True only when the header reads with a nonzero column count
    ''' and the resampled array is not Nothing. Any other outcome returns False, and petGrid is left
    ''' as an empty array or Nothing.
    ''' </summary>
    Public Function ReadPet_old(ByVal aregionset As RegionSet, ByVal year As Integer, ByVal dekad As Integer, ByRef petGrid() As Short _
                            , ByVal UseLongTermAvg As Boolean _
                            , ByVal silently As Boolean _
                           , Optional ByRef ErrrMsg As String = "" _
                           , Optional ByVal datafolder As String = "" _
                           , Optional ByVal petpref As String = "pet" _
                           , Optional ByVal petdateformat As String = "YYYYEK" _
                           , Optional ByVal petsuff As String = ".bil" _
                           , Optional ByVal pentadal As Boolean = False) As Boolean
        Dim petFilename As String
        Dim avgPetFilename As String
        Dim filepath As String
        Dim resolution As Double
        Dim bhdr As gisTypes.BilHeader
        Dim i As Integer
        Dim pentad As PentadDate
        Dim dekadDate As DekDate
        Dim newBhdr As BilHeader
        Dim curPet As Single
        Dim pairIsMissing As Boolean
        Dim singleIsMissing As Boolean
        Dim npets As Integer
        Dim positionX As Double
        Dim positionY As Double
        Dim Loadrainfall As String
        Dim petVal As Single
        Dim petInGrid() As Short


SettingsAgain:
        ' The default folder is used only when the caller passed an empty datafolder. A
        ' caller-supplied folder is kept as given, even in pentadal mode.
        If pentadal Then
            If datafolder = "" Then datafolder = aregionset.WRSIDataFolder & "\Pentadal\PET\"
        Else
            If datafolder = "" Then datafolder = aregionset.WRSIDataFolder & "\PET\"
        End If
        ' File paths are built by plain concatenation, so a folder such as "X\PET" becomes
        ' "X\PET\" before a file name is appended. Without this step the name would be fused onto
        ' the last folder segment.
        If Not datafolder.EndsWith("\") Then datafolder = datafolder & "\"

        ' The region's header is handed to the reader as the target grid, so the returned
        ' one-dimensional array follows the region's layout rather than the file's own extent.
        bhdr = WRSI.GetHeaderFromRegionSet(aregionset)

        ' ReDim to -1 leaves a zero-length array, so a caller never keeps a grid from an earlier
        ' call when this call returns False early.
        ReDim petGrid(-1)

        'e.g.  "YYYY" & "MM" & "DK"
        If pentadal Then
            ' Only the exact default "YYYYEK" is switched to the pentad token. Any other
            ' caller-supplied format reaches the pentad name builder unchanged.
            If petdateformat = "YYYYEK" Then petdateformat = "YYYYPT"
            ' In pentadal mode the dekad argument is treated as a pentad number and converted,
            ' together with the year, into a PentadDate for the name builders.
            pentad = PT2YMP(dekad, year)
            petFilename = MakePentadDateFileName(petdateformat, pentad, petpref, petsuff)
            avgPetFilename = MakeAvgPentadDateFileName(petdateformat, pentad, petpref, petsuff)
        Else
            ' The dekad number and year become a DekDate, from which both the actual-year name and
            ' the average name are built, even though only one of them is used.
            dekadDate = EK2YMK(dekad, year)
            petFilename = MakeDekadDateFileName(petdateformat, dekadDate, petpref, petsuff)
            avgPetFilename = MakeAvgDekadDateFileName(petdateformat, dekadDate, petpref, petsuff)
        End If

        ' UseLongTermAvg selects the average-file name. Otherwise the name for the given year and
        ' dekad is read.
        If UseLongTermAvg Then
            filepath = datafolder & avgPetFilename
            newBhdr = MapIO.ReadBil_HeaderFile(filepath)
            ' A header with zero columns is treated as no usable file and returns False without
            ' any message. ErrrMsg stays unchanged in that case.
            If newBhdr.ncols <> 0 Then
                MapIO.ReadClipResampleAnyBilImageTo1DArray(filepath, bhdr, petGrid)

                ' A Nothing grid after the read is reported as the image being smaller than the
                ' region's analysis area. When silently is set, the text goes to ErrrMsg instead
                ' of a message box, so batch callers must inspect ErrrMsg themselves.
                If IsNothing(petGrid) Then
                    If silently Then
                        ErrrMsg = "Climatological PET Image data for dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file." & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall
                    Else
                        MsgBox("Climatological PET Image data for dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file." & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall, MsgBoxStyle.Exclamation, "")
                    End If
                    'load it
                    Return False
                Else : Return True
                End If
            Else : Return False
            End If
        Else 'using actual rainfall
            ' This is the same header check, read and report as the average branch, but the
            ' message also names the year and tells the user that later dekads will fall back to
            ' average grids.
            filepath = datafolder & petFilename
            newBhdr = MapIO.ReadBil_HeaderFile(filepath)
            If newBhdr.ncols <> 0 Then
                MapIO.ReadClipResampleAnyBilImageTo1DArray(filepath, bhdr, petGrid)

                If IsNothing(petGrid) Then
                    If silently Then
                        ErrrMsg = "PET Image data for " & year & " dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file. You can use menu item 'Tools > View Available Data' to see which files are off-region. " & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall & vbNewLine & "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad."
                    Else
                        MsgBox("PET Image data for " & year & " dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file. You can use menu item 'Tools > View Available Data' to see which files are off-region. " & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall & vbNewLine & "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad.", MsgBoxStyle.Exclamation)
                    End If
                    'Continue using average rainfall, until the end
                    Return False
                Else : Return True
                End If
            Else : Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True if successfully loaded <paramref name="petGrid"/>, or False otherwise.
    ''' </summary>
    ''' <param name="dekad">dekad number from 1 to 36.</param>
    ''' <param name="UseLongTermAvg">true if loading up average rainfall file, false if loading period of interest's dekad</param>
    Public Function ReadPet(ByVal aregionset As RegionSet, ByRef petGrid() As Short, ByVal adataset As ClimateDataset, ByVal year As Integer, ByVal dekad As Integer _
                          , ByVal UseLongTermAvg As Boolean _
                          , ByVal silently As Boolean _
                         , Optional ByVal UseUserDefinedPPTPETdata As Boolean = False _
                         , Optional ByRef ErrrMsg As String = "" _
                         , Optional ByVal Pentadal As Boolean = False) As Boolean
        ' datafolder is a local here, so it is empty at its first test. In the default branch the
        ' standard PET subfolder is therefore always chosen.
        Dim datafolder As String
        Dim petFilename As String
        Dim avgPetFilename As String
        Dim filepath As String
        Dim resolution As Double
        Dim bhdr As gisTypes.BilHeader
        Dim i As Integer
        Dim pentad As PentadDate
        Dim dekadDate As DekDate
        Dim newBhdr As BilHeader
        Dim curPet As Single
        Dim pairIsMissing As Boolean
        Dim singleIsMissing As Boolean
        Dim npets As Integer
        Dim positionX As Double
        Dim positionY As Double
        Dim Loadrainfall As String
        Dim petVal As Single
        Dim petInGrid() As Short


SettingsAgain:
        ' When UseUserDefinedPPTPETdata is set, the dataset's DataFolder is used for both the
        ' actual and the average file, and the Pentadal flag plays no part in choosing the folder.
        If Not UseUserDefinedPPTPETdata Then
            If Pentadal Then
                If datafolder = "" Then datafolder = aregionset.WRSIDataFolder & "\Pentadal\PET\"
            Else
                If datafolder = "" Then datafolder = aregionset.WRSIDataFolder & "\PET\"
            End If
        Else 'using user's folder
            datafolder = adataset.DataFolder
        End If


        ' The default folders already end in a backslash, but a dataset's DataFolder may not.
        ' Without this step the file name would be glued onto the folder name.
        If Not datafolder.EndsWith("\") Then datafolder = datafolder & "\"

        bhdr = WRSI.GetHeaderFromRegionSet(aregionset)

        ' Emptying the array first means every False return leaves either a zero-length array or
        ' Nothing, never data from a previous period.
        ReDim petGrid(-1)

        'e.g.  "YYYY" & "MM" & "DK"
        If Not UseUserDefinedPPTPETdata Then
            ' Default data uses a fixed "pet" prefix, the ".bil" suffix and the YYYYPT or YYYYEK
            ' token, chosen by the Pentadal flag.
            If Pentadal Then
                pentad = PT2YMP(dekad, year)
                petFilename = MakePentadDateFileName("YYYYPT", pentad, "pet", ".bil")
                avgPetFilename = MakeAvgPentadDateFileName("YYYYPT", pentad, "pet", ".bil")
            Else
                dekadDate = EK2YMK(dekad, year)
                petFilename = MakeDekadDateFileName("YYYYEK", dekadDate, "pet", ".bil")
                avgPetFilename = MakeAvgDekadDateFileName("YYYYEK", dekadDate, "pet", ".bil")
            End If
        Else 'using user's folder
            ' For user data, pentad or dekad handling follows the dataset's DataDateFormat, not
            ' the Pentadal argument. The average name uses the Avg format, prefix and suffix
            ' fields, but it is still chosen by the actual format's period type and looked up in
            ' the same folder.
            If IsDateFormatPentadal(adataset.DataDateFormat) Then
                pentad = PT2YMP(dekad, year)
                petFilename = MakePentadDateFileName(adataset.DataDateFormat, pentad, adataset.DataPrefix, adataset.DataSuffix)
                avgPetFilename = MakeAvgPentadDateFileName(adataset.AvgDataDateFormat, pentad, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            Else
                dekadDate = EK2YMK(dekad, year)
                petFilename = MakeDekadDateFileName(adataset.DataDateFormat, dekadDate, adataset.DataPrefix, adataset.DataSuffix)
                avgPetFilename = MakeAvgDekadDateFileName(adataset.AvgDataDateFormat, dekadDate, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            End If
        End If

        ' The long-term-average file is read when UseLongTermAvg is True, and the specific year's
        ' file is read otherwise.
        If UseLongTermAvg Then
            filepath = datafolder & avgPetFilename
            newBhdr = MapIO.ReadBil_HeaderFile(filepath)
            ' A zero column count in the header stops the load here, returning False with no
            ' message.
            If newBhdr.ncols <> 0 Then
                MapIO.ReadClipResampleAnyBilImageTo1DArray(filepath, bhdr, petGrid)

                If IsNothing(petGrid) Then
                    ' Pentadal changes only the wording of the message, pentad or dekad. The
                    ' return value is False either way.
                    If Pentadal Then
                        If silently Then
                            ErrrMsg = "Climatological PET Image data for pentad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file." & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall
                        Else
                            MsgBox("Climatological PET Image data for pentad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file." & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall, MsgBoxStyle.Exclamation, "")
                        End If
                        'load it
                        Return False
                    Else
                        If silently Then
                            ErrrMsg = "Climatological PET Image data for dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file." & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall
                        Else
                            MsgBox("Climatological PET Image data for dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file." & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall, MsgBoxStyle.Exclamation, "")
                        End If
                        'load it
                        Return False
                    End If
                Else : Return True
                End If
            Else : Return False
            End If
        Else 'using actual rainfall
            ' The actual-period branch runs the same check and read, and its message says later
            ' dekads will use average grids.
            filepath = datafolder & petFilename
            newBhdr = MapIO.ReadBil_HeaderFile(filepath)
            If newBhdr.ncols <> 0 Then
                MapIO.ReadClipResampleAnyBilImageTo1DArray(filepath, bhdr, petGrid)

                ' Whether the problem is shown in a message box or written to ErrrMsg depends only
                ' on silently. The function then returns False.
                If IsNothing(petGrid) Then
                    If silently Then
                        ErrrMsg = "PET Image data for " & year & " dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file. You can use menu item 'Tools > View Available Data' to see which files are off-region. " & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall & vbNewLine & "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad."
                    Else
                        MsgBox("PET Image data for " & year & " dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PET file. You can use menu item 'Tools > View Available Data' to see which files are off-region. " & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall & vbNewLine & "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad.", MsgBoxStyle.Exclamation)
                    End If
                    'Continue using average rainfall, until the end
                    Return False
                Else : Return True
                End If
            Else : Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Loads one precipitation grid the same way ReadPet loads PET, using the PPT subfolders and a
    ''' "ppt" prefix for default data. It returns True on success and False otherwise.
    ''' </summary>
    Public Function ReadPpt(ByVal aregionset As RegionSet, ByRef pptGrid() As Short, ByVal adataset As ClimateDataset, ByVal year As Integer, ByVal dekad As Integer _
                            , ByVal UseLongTermAvg As Boolean _
                            , ByVal silently As Boolean _
                           , Optional ByVal UseUserDefinedPPTPETdata As Boolean = False _
                           , Optional ByRef ErrrMsg As String = "" _
                           , Optional ByVal Pentadal As Boolean = False)
        ' As a local, datafolder starts empty, so in the default branch the region's PPT subfolder
        ' is always selected.
        Dim datafolder As String
        Dim pptFilename As String
        Dim avgPptFilename As String
        Dim filepath As String
        Dim resolution As Double
        Dim bhdr As gisTypes.BilHeader
        Dim i As Integer
        Dim pentad As PentadDate
        Dim dekadDate As DekDate
        Dim newBhdr As BilHeader
        Dim curPet As Single
        Dim pairIsMissing As Boolean
        Dim singleIsMissing As Boolean
        Dim npets As Integer
        Dim positionX As Double
        Dim positionY As Double
        Dim Loadrainfall As String
        Dim pptVal As Single
        Dim pptInGrid() As Short


SettingsAgain:
        ' The default folder is chosen by Pentadal. A user dataset supplies its own folder
        ' regardless of Pentadal.
        If Not UseUserDefinedPPTPETdata Then
            If Pentadal Then
                If datafolder = "" Then datafolder = aregionset.WRSIDataFolder & "\Pentadal\PPT\"
            Else
                If datafolder = "" Then datafolder = aregionset.WRSIDataFolder & "\PPT\"
            End If
        Else 'using user's folder
            datafolder = adataset.DataFolder
        End If
        ' Ensures the folder ends in a backslash, so that concatenation with the file name yields
        ' a valid path.
        If Not datafolder.EndsWith("\") Then datafolder = datafolder & "\"

        ' This is the target header for the read, so the resulting pptGrid matches the region's
        ' grid.
        bhdr = WRSI.GetHeaderFromRegionSet(aregionset)

        ' Starting from a zero-length array prevents a stale grid from surviving a failed call.
        ReDim pptGrid(-1)

        'e.g.  "YYYY" & "MM" & "DK"
        If Not UseUserDefinedPPTPETdata Then
            ' Default precipitation files use the "ppt" prefix, the ".bil" suffix and the YYYYPT
            ' or YYYYEK format token.
            If Pentadal Then
                pentad = PT2YMP(dekad, year)
                pptFilename = MakePentadDateFileName("YYYYPT", pentad, "ppt", ".bil")
                avgPptFilename = MakeAvgPentadDateFileName("YYYYPT", pentad, "ppt", ".bil")
            Else
                dekadDate = EK2YMK(dekad, year)
                pptFilename = MakeDekadDateFileName("YYYYEK", dekadDate, "ppt", ".bil")
                avgPptFilename = MakeAvgDekadDateFileName("YYYYEK", dekadDate, "ppt", ".bil")
            End If
        Else 'using user's folder
            ' For user data, the period type comes from the dataset's DataDateFormat. Actual and
            ' average names use separate format, prefix and suffix fields, but they share
            ' DataFolder.
            If IsDateFormatPentadal(adataset.DataDateFormat) Then
                pentad = PT2YMP(dekad, year)
                pptFilename = MakePentadDateFileName(adataset.DataDateFormat, pentad, adataset.DataPrefix, adataset.DataSuffix)
                avgPptFilename = MakeAvgPentadDateFileName(adataset.AvgDataDateFormat, pentad, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            Else
                dekadDate = EK2YMK(dekad, year)
                pptFilename = MakeDekadDateFileName(adataset.DataDateFormat, dekadDate, adataset.DataPrefix, adataset.DataSuffix)
                avgPptFilename = MakeAvgDekadDateFileName(adataset.AvgDataDateFormat, dekadDate, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            End If
        End If

        ' UseLongTermAvg picks the average-file name built above.
        If UseLongTermAvg Then
            filepath = datafolder & avgPptFilename
            newBhdr = MapIO.ReadBil_HeaderFile(filepath)
            ' When the header's column count is zero, the function returns False at once and sets
            ' no message.
            If newBhdr.ncols <> 0 Then
                MapIO.ReadClipResampleAnyBilImageTo1DArray(filepath, bhdr, pptGrid)

                ' A Nothing grid after the read is reported as a region-extent mismatch. With
                ' silently set, the text goes only to ErrrMsg.
                If IsNothing(pptGrid) Then
                    If silently Then
                        ErrrMsg = "Climatological PPT Image data for dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file." & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall
                    Else
                        MsgBox("Climatological PPT Image data for dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file." & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall, MsgBoxStyle.Exclamation, "")
                    End If

                    'load it
                    Return False
                Else : Return True
                End If
            Else : Return False
            End If
        Else 'using actual rainfall
            ' This branch reads the specific year's precipitation file, with the same check and
            ' failure reporting as the average branch.
            filepath = datafolder & pptFilename
            newBhdr = MapIO.ReadBil_HeaderFile(filepath)
            If newBhdr.ncols <> 0 Then
                MapIO.ReadClipResampleAnyBilImageTo1DArray(filepath, bhdr, pptGrid)

                If IsNothing(pptGrid) Then
                    If silently Then
                        ErrrMsg = "PPT Image data for " & year & " dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file. You can use menu item 'Tools > View Available Data' to see which files are off-region. " & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall & vbNewLine & "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad."
                    Else
                        MsgBox("PPT Image data for " & year & " dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file. You can use menu item 'Tools > View Available Data' to see which files are off-region. " & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall & vbNewLine & "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad.", MsgBoxStyle.Exclamation)
                    End If
                    'Continue using average rainfall, until the end
                    Return False
                Else : Return True
                End If
            Else : Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads one precipitation grid using a caller-supplied folder, prefix, date format and suffix.
    ''' When these are left out, the region's PPT folder and the "ppt", "YYYYEK" and ".bil" defaults
    ''' apply.
    ''' </summary>
    Public Function ReadPpt_old(ByVal aregionset As RegionSet, ByVal year As Integer, ByVal dekad As Integer, ByRef pptGrid() As Short _
                                , ByVal UseLongTermAvg As Boolean _
                                , ByVal silently As Boolean _
                               , Optional ByRef ErrrMsg As String = "" _
                            , Optional ByVal datafolder As String = "" _
                            , Optional ByVal pptpref As String = "ppt" _
                            , Optional ByVal pptdateformat As String = "YYYYEK" _
                            , Optional ByVal pptsuff As String = ".bil" _
                            , Optional ByVal Pentadal As Boolean = False) As Boolean
        Dim pptFilename As String
        Dim avgPptFilename As String
        Dim filepath As String
        Dim resolution As Double
        Dim bhdr As gisTypes.BilHeader
        Dim i As Integer
        Dim pentad As PentadDate
        Dim dekadDate As DekDate
        Dim newBhdr As BilHeader
        Dim curPet As Single
        Dim pairIsMissing As Boolean
        Dim singleIsMissing As Boolean
        Dim npets As Integer
        Dim positionX As Double
        Dim positionY As Double
        Dim Loadrainfall As String
        Dim pptVal As Single
        Dim pptInGrid() As Short


SettingsAgain:
        ' The region's default folder applies only when datafolder was passed empty.
        If Pentadal Then
            If datafolder = "" Then datafolder = aregionset.WRSIDataFolder & "\Pentadal\PPT\"
        Else
            If datafolder = "" Then datafolder = aregionset.WRSIDataFolder & "\PPT\"
        End If
        ' Appends the separator if it is missing, so the folder and the file name join into one
        ' path.
        If Not datafolder.EndsWith("\") Then datafolder = datafolder & "\"

        bhdr = WRSI.GetHeaderFromRegionSet(aregionset)

        ReDim pptGrid(-1)

        'e.g.  "YYYY" & "MM" & "DK"
        If Pentadal Then
            ' Only the unchanged default dekad token is swapped for the pentad token. A custom
            ' format passes through unchanged.
            If pptdateformat = "YYYYEK" Then pptdateformat = "YYYYPT"
            ' The dekad argument carries the pentad number in pentadal mode.
            pentad = PT2YMP(dekad, year)
            pptFilename = MakePentadDateFileName(pptdateformat, pentad, pptpref, pptsuff)
            avgPptFilename = MakeAvgPentadDateFileName(pptdateformat, pentad, pptpref, pptsuff)
        Else
            dekadDate = EK2YMK(dekad, year)
            pptFilename = MakeDekadDateFileName(pptdateformat, dekadDate, pptpref, pptsuff)
            avgPptFilename = MakeAvgDekadDateFileName(pptdateformat, dekadDate, pptpref, pptsuff)
        End If

        ' UseLongTermAvg decides between the average name and the year-specific name built above.
        If UseLongTermAvg Then
            filepath = datafolder & avgPptFilename
            newBhdr = MapIO.ReadBil_HeaderFile(filepath)
            ' A header with no columns returns False without a message.
            If newBhdr.ncols <> 0 Then
                MapIO.ReadClipResampleAnyBilImageTo1DArray(filepath, bhdr, pptGrid)

                If IsNothing(pptGrid) Then
                    If silently Then
                        ErrrMsg = "Climatological PPT Image data for dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file." & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall
                    Else
                        MsgBox("Climatological PPT Image data for dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file." & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall, MsgBoxStyle.Exclamation, "")
                    End If

                    'load it
                    Return False
                Else : Return True
                End If
            Else : Return False
            End If
        Else 'using actual rainfall
            ' Same flow as the average branch, but for the year-specific file.
            filepath = datafolder & pptFilename
            newBhdr = MapIO.ReadBil_HeaderFile(filepath)
            If newBhdr.ncols <> 0 Then
                MapIO.ReadClipResampleAnyBilImageTo1DArray(filepath, bhdr, pptGrid)

                If IsNothing(pptGrid) Then
                    If silently Then
                        ErrrMsg = "PPT Image data for " & year & " dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file. You can use menu item 'Tools > View Available Data' to see which files are off-region. " & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall & vbNewLine & "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad."
                    Else
                        MsgBox("PPT Image data for " & year & " dekad " & dekad & " is smaller than analysis area specified in the current region. Cannot load it up. Try changing your region's map extent settings or using a different PPT file. You can use menu item 'Tools > View Available Data' to see which files are off-region. " & vbNewLine & "SPECIFIC ERROR:" & vbNewLine & Loadrainfall & vbNewLine & "Will continue using average rainfall grids, but will not calculate any SOS occurence for any dekads after this dekad.", MsgBoxStyle.Exclamation)
                    End If
                    'Continue using average rainfall, until the end
                    Return False
                Else : Return True
                End If
            Else : Return False
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' Rebuilds regionList from the *.region files in the application data "regions" folder. Each
    ''' entry's Key is the bare region name and its Value is the full file path. The function
    ''' returns False, and leaves regionList untouched, when no such file exists.
    ''' </summary>
    Public Function readRegions() As Boolean
        Dim regionListWRSI As String
        Dim ToolName As String
        Dim AnotherReg As DictionaryEntry
        Dim i, Tcount As Integer


        ' "regions" is appended without a separator, so ProgramApplicationDataDirectory must
        ' already end with one.
        regionListWRSI = ProgramApplicationDataDirectory & "regions"

        ' Directory.GetFiles throws when the folder does not exist, and that exception reaches the
        ' caller.
        Dim dirs() As String = Directory.GetFiles(regionListWRSI, "*.region")

        Tcount = dirs.GetLength(0)

        ' When there are no files, the function returns before Clear runs, so any earlier contents
        ' of regionList stay in place.
        If Not Tcount <> 0 Then
            Return False
        End If

        ' The list is cleared only once at least one file exists, then refilled in the order
        ' GetFiles returned.
        regionList.Clear()

        For i = 0 To Tcount - 1

            ' The name is cut out between the folder's trailing backslash and the ".region"
            ' extension (the 8 is one backslash plus seven extension characters). For example,
            ' with a 14-character folder path and a 26-character file path ending in
            ' "\east.region", the cut starts at character 16 and takes 26 minus 22, or 4
            ' characters, giving "east".
            ToolName = Mid(dirs(i), Len(regionListWRSI) + 2, Len(dirs(i)) - (Len(regionListWRSI) + 8))

            ' Each DictionaryEntry pairs the display name with the full path, so a later lookup
            ' can go from a selected name to its file.
            AnotherReg = New System.Collections.DictionaryEntry
            AnotherReg.Key = ToolName
            AnotherReg.Value = dirs(i)
            regionList.Add(AnotherReg)
        Next
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds regionList like readRegions. When no .region file is found, it first shows a
    ''' region-selection dialog that forces a choice. The chosen region is read into
    ''' UserModelSettings, recorded as the analysis region and written as the default user setting.
    ''' </summary>
    Public Function readRegions_old()
        Dim regionListWRSI As String
        Dim ToolName As String
        Dim AnotherReg As DictionaryEntry
        Dim UserRegionSet As RegionSet
        Dim i, Tcount As Integer

        regionListWRSI = ProgramApplicationDataDirectory & "regions"

        Dim dirs() As String = Directory.GetFiles(regionListWRSI, "*.region")

        Tcount = dirs.GetLength(0)

        ' The dialog runs only in the zero-file case. Its selection goes through ReadARegion, and
        ' WriteDefaultUserSettingsFile then persists it.
        If Not Tcount <> 0 Then
            Dim showSetOnceDialog As New frmRegionSelection()
            showSetOnceDialog.ForceSelection = True
            showSetOnceDialog.ShowDialog()
            UserModelSettings.UserRegionSet = ReadARegion(showSetOnceDialog.SelectedRegion)
            UserModelSettings.AnalysisRegion = showSetOnceDialog.SelectedRegion
            WriteDefaultUserSettingsFile(showSetOnceDialog.SelectedRegion)
        End If
        ' Tcount is not recounted after the dialog, so in the zero-file case the loop adds nothing
        ' and regionList ends up empty.
        regionList.Clear()

        For i = 0 To Tcount - 1

            ToolName = Mid(dirs(i), Len(regionListWRSI) + 2, Len(dirs(i)) - (Len(regionListWRSI) + 8))

            AnotherReg = New System.Collections.DictionaryEntry
            AnotherReg.Key = ToolName
            AnotherReg.Value = dirs(i)
            regionList.Add(AnotherReg)
        Next

    End Function

End Module
