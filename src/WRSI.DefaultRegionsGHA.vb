' Writes six plain-text region definition files (Africa, Djibouti, Somalia, Ethiopia, Eritrea,
' GHA) into the "regions" folder under ProgramApplicationDataDirectory, replacing any existing
' copies. Each file is a list of "key, value" lines: description, lat/lon bounds, pixel sizes,
' dekad range, mask path, one or two default map entries and the data directory. One file number
' is reused for every file, so each file is closed before the next is opened.
Imports gisfunctions.HDR
Imports gisfunctions.BIL

Partial Module WRSI
    Public Sub makeDefaultRegionsGHA()

        ' Paths join ProgramApplicationDataDirectory and "regions" with no separator, so that
        ' directory string must already end with a backslash.
        Dim fileWRSIRegionAfrica As String
        Dim fileWRSIRegionDjibouti As String
        Dim fileWRSIRegionSomalia As String
        Dim fileWRSIRegionEthiopia As String
        Dim fileWRSIRegionEritrea As String
        Dim fileWRSIRegionGHA As String
        Dim filenum As Integer
        ' Only its WRSIDataFolder field is used, as a holder for the "data" path that the MaskName
        ' and WRSIDataDir lines embed.
        Dim tempWRSIRegion As RegionSet

        fileWRSIRegionAfrica = ProgramApplicationDataDirectory & "regions" & "\Africa.region"
        fileWRSIRegionDjibouti = ProgramApplicationDataDirectory & "regions" & "\Djibouti.region"
        fileWRSIRegionSomalia = ProgramApplicationDataDirectory & "regions" & "\Somalia.region"
        fileWRSIRegionEthiopia = ProgramApplicationDataDirectory & "regions" & "\Ethiopia.region"
        fileWRSIRegionEritrea = ProgramApplicationDataDirectory & "regions" & "\Eritrea.region"
        fileWRSIRegionGHA = ProgramApplicationDataDirectory & "regions" & "\GHA.region"

        ' FreeFile is called once; reusing the number works only because FileClose runs before
        ' every later FileOpen.
        filenum = FreeFile()
        ' Output mode creates the file or truncates an existing one. The "regions" folder must
        ' already exist, since FileOpen raises an error otherwise and nothing here catches it.
        FileOpen(FileNumber:=filenum, FileName:=fileWRSIRegionAfrica, Mode:=OpenMode.Output)
        tempWRSIRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        ' Print adds no line ending of its own, so the explicit vbNewLine is what ends each "key,
        ' value" line.
        Print(filenum, "Description, Africa Extent" & vbNewLine)
        ' The Africa bounds span 79.95 degrees of latitude and 74.95 of longitude, exactly 1599
        ' and 1499 steps of the 0.05 pixel size.
        Print(filenum, "minLat, -39.975" & vbNewLine)
        Print(filenum, "maxLat, 39.975" & vbNewLine)
        Print(filenum, "minLon, -19.975" & vbNewLine)
        Print(filenum, "maxLon, 54.975" & vbNewLine)
        Print(filenum, "PixelLat, " & "0.05" & vbNewLine)
        Print(filenum, "PixelLon, " & "0.05" & vbNewLine)
        ' Every file gets the same pair: initialDekad 19 and finalDekad 18.
        Print(filenum, "initialDekad, " & "19" & vbNewLine)
        Print(filenum, "finalDekad, " & "18" & vbNewLine)
        ' The mask path is built from WRSIDataFolder plus "\static\", matching the WRSIDataDir
        ' value written two lines later.
        Print(filenum, "MaskName, " & tempWRSIRegion.WRSIDataFolder & "\static\Africa_chirps_mask.bil" & vbNewLine)
        ' The text after the shapefile path ("2, 0, 0, 0") is written verbatim as part of the same
        ' value.
        Print(filenum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\af_adm1.shp, 2, 0, 0, 0" & vbNewLine)
        Print(filenum, "WRSIDataDir, " & tempWRSIRegion.WRSIDataFolder & vbNewLine)


        ' Closing here flushes the Africa file and frees filenum for the Djibouti file.
        FileClose(filenum)

        FileOpen(FileNumber:=filenum, FileName:=fileWRSIRegionDjibouti, Mode:=OpenMode.Output)
        ' WRSIDataFolder is reassigned to the same value before each file, so each block can be
        ' moved or edited on its own.
        tempWRSIRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(filenum, "Description, Djibouti Main Summer Season" & vbNewLine)
        Print(filenum, "minLat, 10.8" & vbNewLine)
        Print(filenum, "maxLat, 12.8" & vbNewLine)
        Print(filenum, "minLon, 41.7" & vbNewLine)
        Print(filenum, "maxLon, 43.5" & vbNewLine)
        ' Djibouti uses a 0.01 step, finer than the 0.05 used by Africa, Somalia, Ethiopia and
        ' GHA.
        Print(filenum, "PixelLat, " & "0.01" & vbNewLine)
        Print(filenum, "PixelLon, " & "0.01" & vbNewLine)
        Print(filenum, "initialDekad, " & "19" & vbNewLine)
        Print(filenum, "finalDekad, " & "18" & vbNewLine)
        Print(filenum, "MaskName, " & tempWRSIRegion.WRSIDataFolder & "\static\Djibouti_adm1_mask.bil" & vbNewLine)
        Print(filenum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Djibouti_adm1.shp, 2, 0, 0, 0" & vbNewLine)
        ' Djibouti, Somalia, Ethiopia and Eritrea each get two defaultMapFile lines: adm1 followed
        ' by "2", adm2 followed by "1". Any code reading these files must accept a repeated key.
        Print(filenum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Djibouti_adm2.shp, 1, 0, 0, 0" & vbNewLine)
        Print(filenum, "WRSIDataDir, " & tempWRSIRegion.WRSIDataFolder & vbNewLine)


        FileClose(filenum)

        FileOpen(FileNumber:=filenum, FileName:=fileWRSIRegionSomalia, Mode:=OpenMode.Output)
        tempWRSIRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(filenum, "Description, Somalia Main Summer Season" & vbNewLine)
        Print(filenum, "minLat, -2.4" & vbNewLine)
        Print(filenum, "maxLat, 12.7" & vbNewLine)
        Print(filenum, "minLon, 40.5" & vbNewLine)
        ' The bound is written as "52" without a decimal part; it is plain text like the other
        ' values.
        Print(filenum, "maxLon, 52" & vbNewLine)
        Print(filenum, "PixelLat, " & "0.05" & vbNewLine)
        Print(filenum, "PixelLon, " & "0.05" & vbNewLine)
        Print(filenum, "initialDekad, " & "19" & vbNewLine)
        Print(filenum, "finalDekad, " & "18" & vbNewLine)
        Print(filenum, "MaskName, " & tempWRSIRegion.WRSIDataFolder & "\static\Somalia_adm1_mask.bil" & vbNewLine)
        Print(filenum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Somalia_adm1.shp, 2, 0, 0, 0" & vbNewLine)
        Print(filenum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Somalia_adm2.shp, 1, 0, 0, 0" & vbNewLine)
        Print(filenum, "WRSIDataDir, " & tempWRSIRegion.WRSIDataFolder & vbNewLine)


        FileClose(filenum)

        FileOpen(FileNumber:=filenum, FileName:=fileWRSIRegionEthiopia, Mode:=OpenMode.Output)
        tempWRSIRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(filenum, "Description, Ethiopia Main Summer Season" & vbNewLine)
        Print(filenum, "minLat, 2.8" & vbNewLine)
        Print(filenum, "maxLat, 15.5" & vbNewLine)
        Print(filenum, "minLon, 32.2" & vbNewLine)
        Print(filenum, "maxLon, 48.7" & vbNewLine)
        Print(filenum, "PixelLat, " & "0.05" & vbNewLine)
        Print(filenum, "PixelLon, " & "0.05" & vbNewLine)
        Print(filenum, "initialDekad, " & "19" & vbNewLine)
        Print(filenum, "finalDekad, " & "18" & vbNewLine)
        Print(filenum, "MaskName, " & tempWRSIRegion.WRSIDataFolder & "\static\Ethiopia_adm1_mask.bil" & vbNewLine)
        Print(filenum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Ethiopia_adm1.shp, 2, 0, 0, 0" & vbNewLine)
        Print(filenum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Ethiopia_adm2.shp, 1, 0, 0, 0" & vbNewLine)
        Print(filenum, "WRSIDataDir, " & tempWRSIRegion.WRSIDataFolder & vbNewLine)


        FileClose(filenum)

        FileOpen(FileNumber:=filenum, FileName:=fileWRSIRegionEritrea, Mode:=OpenMode.Output)
        tempWRSIRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(filenum, "Description, Eritrea Main Summer Season" & vbNewLine)
        Print(filenum, "minLat, 12" & vbNewLine)
        Print(filenum, "maxLat, 18.3" & vbNewLine)
        Print(filenum, "minLon, 36.1" & vbNewLine)
        Print(filenum, "maxLon, 43.5" & vbNewLine)
        ' Eritrea is the only file with a 0.025 step, giving 252 steps over its 6.3 degree
        ' latitude span.
        Print(filenum, "PixelLat, " & "0.025" & vbNewLine)
        Print(filenum, "PixelLon, " & "0.025" & vbNewLine)
        Print(filenum, "initialDekad, " & "19" & vbNewLine)
        Print(filenum, "finalDekad, " & "18" & vbNewLine)
        Print(filenum, "MaskName, " & tempWRSIRegion.WRSIDataFolder & "\static\Eritrea_adm1_mask.bil" & vbNewLine)
        Print(filenum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Eritrea_adm1.shp, 2, 0, 0, 0" & vbNewLine)
        Print(filenum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Eritrea_adm2.shp, 1, 0, 0, 0" & vbNewLine)
        Print(filenum, "WRSIDataDir, " & tempWRSIRegion.WRSIDataFolder & vbNewLine)


        FileClose(filenum)

        ' The GHA file is written last, with the same FileOpen, Print and FileClose sequence as
        ' the other five.
        FileOpen(FileNumber:=filenum, FileName:=fileWRSIRegionGHA, Mode:=OpenMode.Output)
        tempWRSIRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(filenum, "Description, GHA Main Summer Season" & vbNewLine)
        Print(filenum, "minLat, -2.7" & vbNewLine)
        Print(filenum, "maxLat, 19" & vbNewLine)
        Print(filenum, "minLon, 32" & vbNewLine)
        Print(filenum, "maxLon, 52.3" & vbNewLine)
        Print(filenum, "PixelLat, " & "0.05" & vbNewLine)
        Print(filenum, "PixelLon, " & "0.05" & vbNewLine)
        Print(filenum, "initialDekad, " & "19" & vbNewLine)
        Print(filenum, "finalDekad, " & "18" & vbNewLine)
        ' GHA uses adm0 for both its mask and its single map file, while the four country files
        ' use adm1 for these.
        Print(filenum, "MaskName, " & tempWRSIRegion.WRSIDataFolder & "\static\GHA_adm0_mask.bil" & vbNewLine)
        Print(filenum, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\GHA_adm0.shp, 2, 0, 0, 0" & vbNewLine)
        Print(filenum, "WRSIDataDir, " & tempWRSIRegion.WRSIDataFolder & vbNewLine)


        ' After this close no file number stays open. An exception thrown earlier in the method
        ' would leave the current file open, since there is no Try/Finally.
        FileClose(filenum)

    End Sub
End Module
