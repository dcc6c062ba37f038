' Writes the program's default crop-coefficient files and default region-definition files as plain
' text, replacing any files already there under the same names. MakeDefaultCrops writes eight
' .crop files into the crops folder of ProgramSettingsFilesDirectory. Each file is a fixed run of
' name lines, each followed by its value line. MakeDefaultRegions only routes an area code to one
' of five region writers. makeDefaultRegionsGeoWRSI writes seven .region files of comma-separated
' "key, value" lines into the regions folder of ProgramApplicationDataDirectory, and as a side
' effect it sets the shared UserModelSettings.UserRegionSet.WRSIDataFolder. Both directory strings
' have folder names appended with no separator added, so each must already end in a backslash, and
' neither routine creates the target folders.
Imports System.IO

Partial Module WRSI

    ''' <summary>
    ''' Writes the same 13 name/value pairs, in the same order, for every crop: Description, Name,
    ''' F1, F2, F3, K1, K2, K3, r, rini, kp, c1, c2. That is 26 lines per file. Adding a key means
    ''' adding it to all eight blocks at the same position.
    ''' </summary>
    Sub MakeDefaultCrops()

        ' One stream variable and one writer variable are reused for every file. Each block opens
        ' a fresh pair and closes it before the next block reassigns them.
        Dim strStream As FileStream
        Dim strWrite As StreamWriter

        ' FileMode.Create truncates an existing cassava.crop or creates a new one. FileShare.Read
        ' lets other readers open the file while it is being written. A missing crops folder makes
        ' this throw, and no later crop is written.
        strStream = New FileStream(ProgramSettingsFilesDirectory & "crops\cassava.crop", FileMode.Create, FileAccess.Write, FileShare.Read)
        strWrite = New StreamWriter(strStream)
        ' Every name line is followed directly by its value line, so dropping or reordering a
        ' single WriteLine shifts every later pair out of step.
        strWrite.WriteLine("crop_Description")
        ' The description value is free text starting with "#". Only this line's content differs
        ' in style between crops, for example maize uses a shorter text.
        strWrite.WriteLine("#Cassava Crop Coefficient - They must be in this order and must precede with variable name then next line value")
        strWrite.WriteLine("crop_Name")
        strWrite.WriteLine("cassava")
        strWrite.WriteLine("crop_F1")
        ' Values are literal strings with "." as the decimal separator, so the file content does
        ' not depend on the current culture. In every crop block here, F1 < F2 < F3, for example
        ' 0.1, 0.26 and 0.71 for cassava.
        strWrite.WriteLine("0.1")
        strWrite.WriteLine("crop_F2")
        strWrite.WriteLine("0.26")
        strWrite.WriteLine("crop_F3")
        strWrite.WriteLine("0.71")
        strWrite.WriteLine("crop_K1")
        strWrite.WriteLine("0.15")
        strWrite.WriteLine("crop_K2")
        strWrite.WriteLine("0.70")
        strWrite.WriteLine("crop_K3")
        strWrite.WriteLine("0.20")
        strWrite.WriteLine("crop_r")
        strWrite.WriteLine("0.9")
        strWrite.WriteLine("crop_rini")
        strWrite.WriteLine("0.1")
        strWrite.WriteLine("crop_kp")
        strWrite.WriteLine("0.50")
        ' In every block, c1 and c2 add up to 1: 0.75 + 0.25 for all crops except rice, which
        ' writes 0.0 + 1.0.
        strWrite.WriteLine("crop_c1")
        strWrite.WriteLine("0.75")
        strWrite.WriteLine("crop_c2")
        strWrite.WriteLine("0.25")
        ' Closing the StreamWriter flushes its buffer and also closes strStream. Without this the
        ' file could be left short and locked while the next block runs.
        strWrite.Close()

        ' Same layout as cassava. Only the name, description and the F, K and kp values change.
        strStream = New FileStream(ProgramSettingsFilesDirectory & "crops\cotton.crop", FileMode.Create, FileAccess.Write, FileShare.Read)
        strWrite = New StreamWriter(strStream)
        strWrite.WriteLine("crop_Description")
        strWrite.WriteLine("#Cotton Crop Coefficient - They must be in this order and must precede with variable name then next line value")
        strWrite.WriteLine("crop_Name")
        strWrite.WriteLine("cotton")
        strWrite.WriteLine("crop_F1")
        strWrite.WriteLine("0.15")
        strWrite.WriteLine("crop_F2")
        strWrite.WriteLine("0.41")
        strWrite.WriteLine("crop_F3")
        strWrite.WriteLine("0.71")
        strWrite.WriteLine("crop_K1")
        strWrite.WriteLine("0.35")
        strWrite.WriteLine("crop_K2")
        strWrite.WriteLine("1.17")
        strWrite.WriteLine("crop_K3")
        strWrite.WriteLine("0.50")
        strWrite.WriteLine("crop_r")
        strWrite.WriteLine("0.9")
        strWrite.WriteLine("crop_rini")
        strWrite.WriteLine("0.1")
        strWrite.WriteLine("crop_kp")
        strWrite.WriteLine("0.35")
        strWrite.WriteLine("crop_c1")
        strWrite.WriteLine("0.75")
        strWrite.WriteLine("crop_c2")
        strWrite.WriteLine("0.25")
        strWrite.Close()

        ' Maize follows the same key order, but its description line omits the ordering note that
        ' the other crops carry.
        strStream = New FileStream(ProgramSettingsFilesDirectory & "crops\maize.crop", FileMode.Create, FileAccess.Write, FileShare.Read)
        strWrite = New StreamWriter(strStream)
        strWrite.WriteLine("crop_Description")
        strWrite.WriteLine("#Maize Crop Coefficient")
        strWrite.WriteLine("crop_Name")
        strWrite.WriteLine("maize")
        strWrite.WriteLine("crop_F1")
        strWrite.WriteLine("0.16")
        strWrite.WriteLine("crop_F2")
        strWrite.WriteLine("0.44")
        strWrite.WriteLine("crop_F3")
        strWrite.WriteLine("0.76")
        strWrite.WriteLine("crop_K1")
        strWrite.WriteLine("0.3")
        strWrite.WriteLine("crop_K2")
        strWrite.WriteLine("1.2")
        strWrite.WriteLine("crop_K3")
        strWrite.WriteLine("0.35")
        strWrite.WriteLine("crop_r")
        strWrite.WriteLine("0.9")
        strWrite.WriteLine("crop_rini")
        strWrite.WriteLine("0.1")
        strWrite.WriteLine("crop_kp")
        strWrite.WriteLine("0.45")
        strWrite.WriteLine("crop_c1")
        strWrite.WriteLine("0.75")
        strWrite.WriteLine("crop_c2")
        strWrite.WriteLine("0.25")
        strWrite.Close()

        ' The millet values here are identical, key for key, to the sorghum block further down.
        ' Only crop_Name and the description differ.
        strStream = New FileStream(ProgramSettingsFilesDirectory & "crops\millet.crop", FileMode.Create, FileAccess.Write, FileShare.Read)
        strWrite = New StreamWriter(strStream)
        strWrite.WriteLine("crop_Description")
        strWrite.WriteLine("#Millet Crop Coefficient - They must be in this order and must precede with variable name then next line value")
        strWrite.WriteLine("crop_Name")
        strWrite.WriteLine("millet")
        strWrite.WriteLine("crop_F1")
        strWrite.WriteLine("0.14")
        strWrite.WriteLine("crop_F2")
        strWrite.WriteLine("0.38")
        strWrite.WriteLine("crop_F3")
        strWrite.WriteLine("0.76")
        strWrite.WriteLine("crop_K1")
        strWrite.WriteLine("0.3")
        strWrite.WriteLine("crop_K2")
        strWrite.WriteLine("1.0")
        strWrite.WriteLine("crop_K3")
        strWrite.WriteLine("0.3")
        strWrite.WriteLine("crop_r")
        strWrite.WriteLine("0.9")
        strWrite.WriteLine("crop_rini")
        strWrite.WriteLine("0.1")
        strWrite.WriteLine("crop_kp")
        strWrite.WriteLine("0.4")
        strWrite.WriteLine("crop_c1")
        strWrite.WriteLine("0.75")
        strWrite.WriteLine("crop_c2")
        strWrite.WriteLine("0.25")
        strWrite.Close()

        strStream = New FileStream(ProgramSettingsFilesDirectory & "crops\range.crop", FileMode.Create, FileAccess.Write, FileShare.Read)
        strWrite = New StreamWriter(strStream)
        strWrite.WriteLine("crop_Description")
        strWrite.WriteLine("#Range Crop Coefficient - They must be in this order and must precede with variable name then next line value")
        strWrite.WriteLine("crop_Name")
        strWrite.WriteLine("range")
        strWrite.WriteLine("crop_F1")
        strWrite.WriteLine("0.07")
        strWrite.WriteLine("crop_F2")
        strWrite.WriteLine("0.21")
        strWrite.WriteLine("crop_F3")
        strWrite.WriteLine("0.75")
        strWrite.WriteLine("crop_K1")
        strWrite.WriteLine("0.3")
        strWrite.WriteLine("crop_K2")
        strWrite.WriteLine("0.75")
        strWrite.WriteLine("crop_K3")
        strWrite.WriteLine("0.75")
        strWrite.WriteLine("crop_r")
        strWrite.WriteLine("0.9")
        strWrite.WriteLine("crop_rini")
        strWrite.WriteLine("0.1")
        strWrite.WriteLine("crop_kp")
        strWrite.WriteLine("0.35")
        strWrite.WriteLine("crop_c1")
        strWrite.WriteLine("0.75")
        strWrite.WriteLine("crop_c2")
        strWrite.WriteLine("0.25")
        strWrite.Close()

        ' Rice is the only crop with kp = 1.0, c1 = 0.0 and c2 = 1.0. It also has the largest K1
        ' of the eight (1.05).
        strStream = New FileStream(ProgramSettingsFilesDirectory & "crops\rice.crop", FileMode.Create, FileAccess.Write, FileShare.Read)
        strWrite = New StreamWriter(strStream)
        strWrite.WriteLine("crop_Description")
        strWrite.WriteLine("#Rice Crop Coefficient - They must be in this order and must precede with variable name then next line value")
        strWrite.WriteLine("crop_Name")
        strWrite.WriteLine("rice")
        strWrite.WriteLine("crop_F1")
        strWrite.WriteLine("0.2")
        strWrite.WriteLine("crop_F2")
        strWrite.WriteLine("0.4")
        strWrite.WriteLine("crop_F3")
        strWrite.WriteLine("0.8")
        strWrite.WriteLine("crop_K1")
        strWrite.WriteLine("1.05")
        strWrite.WriteLine("crop_K2")
        strWrite.WriteLine("1.2")
        strWrite.WriteLine("crop_K3")
        strWrite.WriteLine("0.6")
        strWrite.WriteLine("crop_r")
        strWrite.WriteLine("0.9")
        strWrite.WriteLine("crop_rini")
        strWrite.WriteLine("0.1")
        strWrite.WriteLine("crop_kp")
        strWrite.WriteLine("1.0")
        strWrite.WriteLine("crop_c1")
        strWrite.WriteLine("0.0")
        strWrite.WriteLine("crop_c2")
        strWrite.WriteLine("1.0")
        strWrite.Close()

        ' A copy of the millet coefficients under the name sorghum. Changing one does not change
        ' the other.
        strStream = New FileStream(ProgramSettingsFilesDirectory & "crops\sorghum.crop", FileMode.Create, FileAccess.Write, FileShare.Read)
        strWrite = New StreamWriter(strStream)
        strWrite.WriteLine("crop_Description")
        strWrite.WriteLine("#Millet/Sorghum Crop Coefficient - They must be in this order and must precede with variable name then next line value")
        strWrite.WriteLine("crop_Name")
        strWrite.WriteLine("sorghum")
        strWrite.WriteLine("crop_F1")
        strWrite.WriteLine("0.14")
        strWrite.WriteLine("crop_F2")
        strWrite.WriteLine("0.38")
        strWrite.WriteLine("crop_F3")
        strWrite.WriteLine("0.76")
        strWrite.WriteLine("crop_K1")
        strWrite.WriteLine("0.3")
        strWrite.WriteLine("crop_K2")
        strWrite.WriteLine("1.0")
        strWrite.WriteLine("crop_K3")
        strWrite.WriteLine("0.3")
        strWrite.WriteLine("crop_r")
        strWrite.WriteLine("0.9")
        strWrite.WriteLine("crop_rini")
        strWrite.WriteLine("0.1")
        strWrite.WriteLine("crop_kp")
        strWrite.WriteLine("0.4")
        strWrite.WriteLine("crop_c1")
        strWrite.WriteLine("0.75")
        strWrite.WriteLine("crop_c2")
        strWrite.WriteLine("0.25")
        strWrite.Close()

        ' Wheat has the highest F3 written here (0.81) and is the last file. After its Close, no
        ' stream opened by this routine remains open.
        strStream = New FileStream(ProgramSettingsFilesDirectory & "crops\wheat.crop", FileMode.Create, FileAccess.Write, FileShare.Read)
        strWrite = New StreamWriter(strStream)
        strWrite.WriteLine("crop_Description")
        strWrite.WriteLine("#Wheat Crop Coefficient - They must be in this order and must precede with variable name then next line value")
        strWrite.WriteLine("crop_Name")
        strWrite.WriteLine("wheat")
        strWrite.WriteLine("crop_F1")
        strWrite.WriteLine("0.15")
        strWrite.WriteLine("crop_F2")
        strWrite.WriteLine("0.33")
        strWrite.WriteLine("crop_F3")
        strWrite.WriteLine("0.81")
        strWrite.WriteLine("crop_K1")
        strWrite.WriteLine("0.3")
        strWrite.WriteLine("crop_K2")
        strWrite.WriteLine("1.15")
        strWrite.WriteLine("crop_K3")
        strWrite.WriteLine("0.25")
        strWrite.WriteLine("crop_r")
        strWrite.WriteLine("0.9")
        strWrite.WriteLine("crop_rini")
        strWrite.WriteLine("0.1")
        strWrite.WriteLine("crop_kp")
        strWrite.WriteLine("0.5")
        strWrite.WriteLine("crop_c1")
        strWrite.WriteLine("0.75")
        strWrite.WriteLine("crop_c2")
        strWrite.WriteLine("0.25")
        strWrite.Close()

    End Sub

    ''' <summary>
    ''' The area code is compared after ToUpper, so "sadc" and "SADC" both match. A code matching no
    ''' Case falls through silently and writes nothing. A Nothing argument throws
    ''' NullReferenceException at ToUpper.
    ''' </summary>
    Sub MakeDefaultRegions(GeographicArea As String)
        Select Case GeographicArea.ToUpper()
            Case "EAC"
                makeDefaultRegionsEAC()

            Case "GHA"
                makeDefaultRegionsGHA()

            Case "IGAD"
                makeDefaultRegionsIGAD()

            Case "SADC"
                makeDefaultRegionsSADC()

            ' This key contains a space and must be passed exactly as "WEST AFRICA", in any letter
            ' case. makeDefaultRegionsGeoWRSI is not reachable through this Select.
            Case "WEST AFRICA"
                makeDefaultRegionsWestAfrica()

        End Select
    End Sub

    ''' <summary>
    ''' Writes seven region files in this order: Africa, the three East Africa seasons, Southern
    ''' Africa, West Sahel Africa, and lastly Central America. Each file has the same ten keys in
    ''' the same order.
    ''' </summary>
    Sub makeDefaultRegionsGeoWRSI()

        Dim FileName, Filename1, FileName2, Filename3, Filename4, Filename6, dataHomePath, Filename5 As String
        ' A local RegionSet used only for the Africa block. The six later blocks write through
        ' UserModelSettings.UserRegionSet instead.
        Dim AfricaRegionSet As RegionSet
        Dim fnum As Integer
        ' dataHomePath has no trailing backslash, which is why each file name below starts with
        ' "\".
        dataHomePath = ProgramApplicationDataDirectory & "regions"
        FileName = dataHomePath & "\Africa" & ".region"
        Filename1 = dataHomePath & "\Central America 1" & ".region"
        FileName2 = dataHomePath & "\East Africa (May-Nov)" & ".region"
        Filename3 = dataHomePath & "\East Africa (Mar-Sep)" & ".region"
        Filename4 = dataHomePath & "\East Africa (Oct-Feb)" & ".region"
        Filename5 = dataHomePath & "\Southern Africa" & ".region"
        Filename6 = dataHomePath & "\West Sahel Africa" & ".region"
        ' One file number is taken once and reused for all seven files. Each FileClose releases it
        ' before the next FileOpen, and FileOpen on a number still open would raise an error.
        fnum = FreeFile()
        ' OpenMode.Output creates the file or truncates an existing one.
        FileOpen(fnum, FileName, OpenMode.Output)
        AfricaRegionSet.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        ' Print adds no line break of its own, so each line appends vbNewLine. Without it, all
        ' keys would run together on one line.
        Print(fnum, "Description, Africa Extent" & vbNewLine)
        ' The extent spans (39.975 − (−39.975)) / 0.05 = 1599 steps, that is 1600 latitude values
        ' counting both ends. Longitude spans (54.975 − (−19.975)) / 0.05 = 1499 steps, that is
        ' 1500 values.
        Print(fnum, "minLat, -39.975" & vbNewLine)
        Print(fnum, "maxLat, 39.975" & vbNewLine)
        Print(fnum, "minLon, -19.975" & vbNewLine)
        Print(fnum, "maxLon, 54.975" & vbNewLine)
        Print(fnum, "PixelLat, 0.05" & vbNewLine)
        Print(fnum, "PixelLon, 0.05" & vbNewLine)
        ' Here initialDekad (19) is larger than finalDekad (18). The same pattern appears in the
        ' Oct-Feb (25 to 06) and Southern Africa (25 to 15) blocks.
        Print(fnum, "initialDekad, 19" & vbNewLine)
        Print(fnum, "finalDekad, 18" & vbNewLine)
        Print(fnum, "MaskName, " & AfricaRegionSet.WRSIDataFolder & "\static\Africa_chirps_mask.bil" & vbNewLine)
        ' The map path and the four numbers after it share one comma-separated line, so a comma in
        ' ProgramApplicationDataDirectory would add fields.
        Print(fnum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\af_adm1.shp, 2, 0, 0, 0" & vbNewLine)
        ' WRSIDataDir repeats the folder already used as the prefix of MaskName, so both lines
        ' point into the same data folder.
        Print(fnum, "WRSIDataDir, " & AfricaRegionSet.WRSIDataFolder & vbNewLine)
        FileClose(fnum)

        FileOpen(fnum, FileName2, OpenMode.Output)
        ' Assigning the shared UserModelSettings.UserRegionSet.WRSIDataFolder changes program
        ' state outside this routine. The same value is reassigned before each later block and
        ' stays set after the routine returns.
        UserModelSettings.UserRegionSet.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(fnum, "Description, East Africa May - November Season" & vbNewLine)
        ' All three East Africa files share this extent and 0.1 pixel size: (23.0 − (−11.7)) / 0.1
        ' = 347 latitude steps and (51.3 − 22.0) / 0.1 = 293 longitude steps. They differ only in
        ' description, dekads and mask.
        Print(fnum, "minLat, -11.7" & vbNewLine)
        Print(fnum, "maxLat, 23.0" & vbNewLine)
        Print(fnum, "minLon, 22.0" & vbNewLine)
        Print(fnum, "maxLon, 51.3" & vbNewLine)
        Print(fnum, "PixelLat, 0.1" & vbNewLine)
        Print(fnum, "PixelLon, 0.1" & vbNewLine)
        Print(fnum, "initialDekad, 10" & vbNewLine)
        Print(fnum, "finalDekad, 33" & vbNewLine)
        Print(fnum, "MaskName, " & UserModelSettings.UserRegionSet.WRSIDataFolder & "\static\eewmask.bil" & vbNewLine)
        ' Unlike the Africa line, this one has a space before the comma after 2. Any reader of
        ' these files must cope with both spellings.
        Print(fnum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Africa.bna, 2 , 0, 0, 0" & vbNewLine)
        Print(fnum, "WRSIDataDir, " & UserModelSettings.UserRegionSet.WRSIDataFolder & vbNewLine)
        FileClose(fnum)

        FileOpen(fnum, Filename3, OpenMode.Output)
        UserModelSettings.UserRegionSet.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(fnum, "Description, East Africa March - September Season" & vbNewLine)
        Print(fnum, "minLat, -11.7" & vbNewLine)
        Print(fnum, "maxLat, 23.0" & vbNewLine)
        Print(fnum, "minLon, 22.0" & vbNewLine)
        Print(fnum, "maxLon, 51.3" & vbNewLine)
        Print(fnum, "PixelLat, 0.1" & vbNewLine)
        Print(fnum, "PixelLon, 0.1" & vbNewLine)
        Print(fnum, "initialDekad, 4" & vbNewLine)
        Print(fnum, "finalDekad, 27" & vbNewLine)
        Print(fnum, "MaskName, " & UserModelSettings.UserRegionSet.WRSIDataFolder & "\static\ekwmask.bil" & vbNewLine)
        Print(fnum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Africa.bna, 2 , 0, 0, 0" & vbNewLine)
        Print(fnum, "WRSIDataDir, " & UserModelSettings.UserRegionSet.WRSIDataFolder & vbNewLine)
        FileClose(fnum)

        FileOpen(fnum, Filename4, OpenMode.Output)
        UserModelSettings.UserRegionSet.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(fnum, "Description, East Africa October - February Season" & vbNewLine)
        Print(fnum, "minLat, -11.7" & vbNewLine)
        Print(fnum, "maxLat, 23.0" & vbNewLine)
        Print(fnum, "minLon, 22.0" & vbNewLine)
        Print(fnum, "maxLon, 51.3" & vbNewLine)
        Print(fnum, "PixelLat, 0.1" & vbNewLine)
        Print(fnum, "PixelLon, 0.1" & vbNewLine)
        Print(fnum, "initialDekad, 25" & vbNewLine)
        ' The value is written as the text "06" with a leading zero. The other blocks write dekads
        ' without one.
        Print(fnum, "finalDekad, 06" & vbNewLine)
        Print(fnum, "MaskName, " & UserModelSettings.UserRegionSet.WRSIDataFolder & "\static\etwmask.bil" & vbNewLine)
        Print(fnum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Africa.bna, 2 , 0, 0, 0" & vbNewLine)
        Print(fnum, "WRSIDataDir, " & UserModelSettings.UserRegionSet.WRSIDataFolder & vbNewLine)
        FileClose(fnum)

        ' Southern Africa spans (6.3 − (−37.9)) / 0.1 = 442 latitude steps and (54.5 − 6) / 0.1 =
        ' 485 longitude steps.
        FileOpen(fnum, Filename5, OpenMode.Output)
        UserModelSettings.UserRegionSet.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(fnum, "Description, Southern Africa main summer maize season" & vbNewLine)
        Print(fnum, "minLat, -37.9" & vbNewLine)
        Print(fnum, "maxLat, 6.3" & vbNewLine)
        Print(fnum, "minLon, 6" & vbNewLine)
        Print(fnum, "maxLon, 54.5" & vbNewLine)
        Print(fnum, "PixelLat, 0.1" & vbNewLine)
        Print(fnum, "PixelLon, 0.1" & vbNewLine)
        Print(fnum, "initialDekad, 25" & vbNewLine)
        Print(fnum, "finalDekad, 15" & vbNewLine)
        Print(fnum, "MaskName, " & UserModelSettings.UserRegionSet.WRSIDataFolder & "\static\sawmask.bil" & vbNewLine)
        ' Southern Africa points at a .shp map, like the Africa block. The other five blocks use
        ' the .bna file.
        Print(fnum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\dc_tiny.shp, 2 , 0, 0, 0" & vbNewLine)
        Print(fnum, "WRSIDataDir, " & UserModelSettings.UserRegionSet.WRSIDataFolder & vbNewLine)
        FileClose(fnum)

        FileOpen(fnum, Filename6, OpenMode.Output)
        UserModelSettings.UserRegionSet.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(fnum, "Description, West Africa March - November Season" & vbNewLine)
        ' West Sahel spans (17.6 − 5.3) / 0.1 = 123 latitude steps and (25.9 − (−18.6)) / 0.1 =
        ' 445 longitude steps, with dekads 10 to 33, the same as the East Africa May-Nov file.
        Print(fnum, "minLat, 5.3" & vbNewLine)
        Print(fnum, "maxLat, 17.6" & vbNewLine)
        Print(fnum, "minLon, -18.6" & vbNewLine)
        Print(fnum, "maxLon, 25.9" & vbNewLine)
        Print(fnum, "PixelLat, 0.1" & vbNewLine)
        Print(fnum, "PixelLon, 0.1" & vbNewLine)
        Print(fnum, "initialDekad, 10" & vbNewLine)
        Print(fnum, "finalDekad, 33" & vbNewLine)
        Print(fnum, "MaskName, " & UserModelSettings.UserRegionSet.WRSIDataFolder & "\static\wawmask.bil" & vbNewLine)
        Print(fnum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Africa.bna, 2 , 0, 0, 0" & vbNewLine)
        Print(fnum, "WRSIDataDir, " & UserModelSettings.UserRegionSet.WRSIDataFolder & vbNewLine)
        FileClose(fnum)

        ' Filename1 is written last, although it is built second. File order matters only if the
        ' routine fails partway, because then the files before the failure exist and the rest do
        ' not.
        FileOpen(fnum, Filename1, OpenMode.Output)
        UserModelSettings.UserRegionSet.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(fnum, "Description, Central America April - September Season" & vbNewLine)
        Print(fnum, "minLat, 7.3" & vbNewLine)
        Print(fnum, "maxLat, 21.5" & vbNewLine)
        ' Central America is the only block with negative longitudes on both ends: (−77.3 − (−93))
        ' / 0.1 = 157 steps and (21.5 − 7.3) / 0.1 = 142 latitude steps.
        Print(fnum, "minLon, -93" & vbNewLine)
        Print(fnum, "maxLon, -77.3" & vbNewLine)
        Print(fnum, "PixelLat, 0.1" & vbNewLine)
        Print(fnum, "PixelLon, 0.1" & vbNewLine)
        Print(fnum, "initialDekad, 7" & vbNewLine)
        Print(fnum, "finalDekad, 36" & vbNewLine)
        Print(fnum, "MaskName, " & UserModelSettings.UserRegionSet.WRSIDataFolder & "\static\mask_cena1.BIL" & vbNewLine)
        ' This is the only defaultMapFile line whose first number is 1. The other six blocks write
        ' 2.
        Print(fnum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\America (Central).bna, 1 , 0, 0, 0" & vbNewLine)
        Print(fnum, "WRSIDataDir, " & UserModelSettings.UserRegionSet.WRSIDataFolder & vbNewLine)
        ' After this close, the reused file number is free again. UserRegionSet.WRSIDataFolder
        ' keeps the data-folder path assigned above.
        FileClose(fnum)

    End Sub

End Module
