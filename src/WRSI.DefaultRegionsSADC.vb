' Writes fifteen default region definition files: one for an Africa extent, one for each of
' thirteen countries, and one for SADC. Each file is plain text made of "key, value" lines in a
' fixed key order: description, latitude and longitude bounds, pixel sizes, start and end dekad,
' mask path, one or more default map entries, and the data directory. All blocks share one file
' number from FreeFile. This works because every block opens that number in Output mode, writes
' its lines, and closes it before the next block reopens it. Running the routine again rewrites
' every file with the same content, because Output mode truncates an existing file.
Imports gisfunctions.gis

Partial Module WRSI

#Region "Make Default Regions"
    'This creates the default regions (part of region selection system)

    'Default Region are Available for: (Extent is set to the Main Summer Seasons for dekad 25 to dekad 15; Africa uses dekad 19 to dekad 18)

    '1) Africa: -19.975 to 54.975 Longitude and -39.975 to 39.975 Latitude
    '2) Angola: 11.1 to 24.7 Longitude and -3.7 to -18.7 Latitude
    '3) Botswana: 19.5 to 29.8 Longitude and -17.3 to -27.4 Latitude
    '4) D R Congo: 11.3 to 32.3 Longitude and -14.4 to 6.3 Latitude
    '5) Lesotho:  26.9 to 29.6 Longitude and -28.5 to -30.8 Latitude
    '6) Madagascar: 42.3 to 50.9 Longitude and -11.3 to -26.3 Latitude
    '7) Malawi: 32.5 to 36.1 Longitude and -9.0 to -17.5 Latitude
    '8) Mozambique: 29.7 to 41.4 Longitude and -9.7 to -27.7 Latitude
    '9) Namibia: 11.0 to 25.9 Longitude and -16.4 to -29.6 Latitude
    '10)Swaziland: 30.7 to 32.2 Longitude and -25.6 to -27.4 Latitude
    '11)Tanzania: 28.8 to 41.0 Longitude and -0.5 to -12.3 Latitude
    '12)South Africa: 15.6 to 33.7 Longitude and -21.5 to -35.5 Latitude
    '13)Zambia: 21.4 to 34.3 Longitude and -7.7 to -18.6 Latitude
    '14)Zimbabwe: 24.8 to 33.4 Longitude and -15.3 to -22.8 Latitude
    Public Sub makeDefaultRegionsSADC()
        ' 'regions' is appended with no separator, so the application data directory value must
        ' already end in one. The folder must also exist before FileOpen runs, because FileOpen
        ' creates files but not directories.
        Dim RegionFolder As String = GeoCLIMv1.ProgramApplicationDataDirectory & "regions"
#Region "File Paths"
        ' Each target path adds a backslash, the region name and the .region extension. The name,
        ' including spaces as in 'D R Congo' and 'South Africa', becomes the file name on disk.
        Dim AfricaFile As String = RegionFolder & "\Africa.region"
        Dim AngolaFile As String = RegionFolder & "\Angola.region"
        Dim BotswanaFile As String = RegionFolder & "\Botswana.region"
        Dim DRCngoFile As String = RegionFolder & "\D R Congo.region"
        Dim LesothoFile As String = RegionFolder & "\Lesotho.region"
        Dim MadagascarFile As String = RegionFolder & "\Madagascar.region"
        Dim MalawiFile As String = RegionFolder & "\Malawi.region"
        Dim MozambiqueFile As String = RegionFolder & "\Mozambique.region"
        Dim NamibiaFile As String = RegionFolder & "\Namibia.region"
        Dim SwazilandFile As String = RegionFolder & "\Swaziland.region"
        Dim TanzaniaFile As String = RegionFolder & "\Tanzania.region"
        Dim SAfricaFile As String = RegionFolder & "\South Africa.region"
        Dim ZambiaFile As String = RegionFolder & "\Zambia.region"
        Dim ZimbabweFile As String = RegionFolder & "\Zimbabwe.region"

        ' The SADC file is written last, and unlike the others it does not appear in the list at
        ' the top of the region.
        Dim SADCFile As String = RegionFolder & "\SADC.region"

        Dim CurRegFile As Integer
        ' FreeFile is called only once. The number stays usable for every block because each
        ' FileClose releases it before the next FileOpen takes it again. A block that opened a
        ' second file while one is still open would need its own FreeFile number.
        CurRegFile = FreeFile()
#End Region

#Region "Africa"
        ' OpenMode.Output creates the file or truncates an existing one, so the Africa file is
        ' rebuilt from scratch on every call.
        FileOpen(CurRegFile, AfricaFile, OpenMode.Output)
        ' Only the WRSIDataFolder member of this RegionSet is used. It holds the data directory
        ' string that the mask and WRSIDataDir lines are built from.
        Dim CurRegion As RegionSet
        ' Every block sets this member to ProgramApplicationDataDirectory plus 'data', so all
        ' fifteen files name the same data folder.
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        ' Print adds no line ending of its own, so each record carries vbNewLine; without it,
        ' records would run together on one line. The text after 'Description, ' is free text and
        ' does not have to match the file name.
        Print(CurRegFile, "Description, Africa Extent" & vbNewLine)
        Print(CurRegFile, "minLat, -39.975" & vbNewLine)
        Print(CurRegFile, "maxLat, 39.975" & vbNewLine)
        Print(CurRegFile, "minLon, -19.975" & vbNewLine)
        Print(CurRegFile, "maxLon, 54.975" & vbNewLine)
        ' At 0.05, the Africa longitude span of 54.975 minus -19.975 is 74.95 degrees, or 1499
        ' steps. The latitude span of 79.95 degrees is 1599 steps. The bounds sit 0.025, half a
        ' pixel, inside -20/55 and -40/40.
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        ' Africa's start dekad 19 is one past its end dekad 18. Read as a window that wraps past
        ' the year end, 19 to 36 and then 1 to 18 gives 18 + 18 = 36 dekads, a full year of 36
        ' dekads.
        Print(CurRegFile, "initialDekad, 19" & vbNewLine)
        Print(CurRegFile, "finalDekad, 18" & vbNewLine)
        ' Mask and WRSIDataDir paths start from CurRegion.WRSIDataFolder, while map paths join
        ' ProgramApplicationDataDirectory and 'data\maps' directly. Both resolve under the same
        ' 'data' folder, so changing one prefix without the other would split them apart.
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\Africa_chirps_mask.bil" & vbNewLine)
        ' Each defaultMapFile line holds a shapefile path followed by four comma-separated
        ' numbers; the Africa entry writes 2, 0, 0, 0.
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\af_adm1.shp, 2, 0, 0, 0" & vbNewLine)
        ' WRSIDataDir is the last key written in every block, and it repeats the folder that
        ' MaskName was built from.
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        ' Closing here flushes the written text and frees the file number for the Angola block.
        FileClose(CurRegFile)
#End Region

#Region "Angola"
        ' The blocks from Angola through SADC repeat the Africa pattern with their own bounds,
        ' mask and maps. Only the literal values and the number of map lines differ.
        FileOpen(CurRegFile, AngolaFile, OpenMode.Output)
        ' WRSIDataFolder is reassigned to the same value before each block, so no block's paths
        ' depend on what an earlier block left behind.
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Angola Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -18.7" & vbNewLine)
        Print(CurRegFile, "maxLat, -3.7" & vbNewLine)
        Print(CurRegFile, "minLon, 11.1" & vbNewLine)
        Print(CurRegFile, "maxLon, 24.7" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        ' Every country block and SADC use 25 as the start and 15 as the end. Wrapping past the
        ' year end, that is 25 to 36 (12 dekads) and then 1 to 15 (15 dekads), 27 dekads in all.
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\ao_adm1_mask.bil" & vbNewLine)
        ' The defaultMapFile key is repeated rather than combined onto one line. Entries are
        ' written in this order, the first with 2 and the second with 1 as its first number.
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\ao_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\ao_adm3.shp, 1, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)
#End Region

        'Botswana
        FileOpen(CurRegFile, BotswanaFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Botswana Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -27.4" & vbNewLine)
        Print(CurRegFile, "maxLat, -17.3" & vbNewLine)
        Print(CurRegFile, "minLon, 19.5" & vbNewLine)
        Print(CurRegFile, "maxLon, 29.8" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\bw_adm1_mask.bil" & vbNewLine)
        ' Botswana writes a single defaultMapFile line. Across the blocks, the number of map lines
        ' per region ranges from one to three.
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\bw_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'DRCngo
        FileOpen(CurRegFile, DRCngoFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        ' The description spells 'D.R. Congo', while the file name built earlier uses 'D R Congo'.
        Print(CurRegFile, "Description, D.R. Congo Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -14.4" & vbNewLine)
        Print(CurRegFile, "maxLat, 6.3" & vbNewLine)
        Print(CurRegFile, "minLon, 11.3" & vbNewLine)
        Print(CurRegFile, "maxLon, 32.3" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\cd_adm1_mask.bil" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\cd_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\cd_adm3.shp, 1, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'Lesotho
        FileOpen(CurRegFile, LesothoFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Lesotho Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -30.8" & vbNewLine)
        Print(CurRegFile, "maxLat, -28.5" & vbNewLine)
        Print(CurRegFile, "minLon, 26.9" & vbNewLine)
        Print(CurRegFile, "maxLon, 29.6" & vbNewLine)
        ' Lesotho uses 0.01 pixels instead of 0.05. Its 2.3-degree latitude span and 2.7-degree
        ' longitude span become 230 and 270 steps, against 46 and 54 at 0.05.
        Print(CurRegFile, "PixelLat, 0.01" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.01" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\ls_adm1_mask.bil" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\ls_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'Madagascar
        FileOpen(CurRegFile, MadagascarFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Madagascar Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -26.3" & vbNewLine)
        Print(CurRegFile, "maxLat, -11.3" & vbNewLine)
        Print(CurRegFile, "minLon, 42.3" & vbNewLine)
        Print(CurRegFile, "maxLon, 50.9" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\mg_adm1_mask.bil" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\mg_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\mg_adm3.shp, 1, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'Malawi
        FileOpen(CurRegFile, MalawiFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Malawi Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -17.5" & vbNewLine)
        Print(CurRegFile, "maxLat, -9.0" & vbNewLine)
        Print(CurRegFile, "minLon, 32.5" & vbNewLine)
        Print(CurRegFile, "maxLon, 36.1" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\mw_adm1_mask.bil" & vbNewLine)
        ' Malawi is the only block that writes three map entries. Its first entry points at an
        ' adm1 shapefile with 2, where most country blocks put an adm2 shapefile in that slot.
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\mw_adm1.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\mw_add.shp, 2, 0, 0, 0" & vbNewLine)
        ' The third Malawi entry uses 1 as its first number, like the last map line in the other
        ' multi-map blocks.
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\mw_rdp.shp, 1, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'Mozambique
        FileOpen(CurRegFile, MozambiqueFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Mozambique Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -27.7" & vbNewLine)
        Print(CurRegFile, "maxLat, -9.7" & vbNewLine)
        Print(CurRegFile, "minLon, 29.7" & vbNewLine)
        Print(CurRegFile, "maxLon, 41.4" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\mz_adm1_mask.bil" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\mz_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\mz_adm3.shp, 1, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'Namibia
        FileOpen(CurRegFile, NamibiaFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Namibia Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -29.6" & vbNewLine)
        Print(CurRegFile, "maxLat, -16.4" & vbNewLine)
        Print(CurRegFile, "minLon, 11.0" & vbNewLine)
        Print(CurRegFile, "maxLon, 25.9" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\na_adm1_mask.bil" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\na_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\na_adm3.shp, 1, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'Swaziland
        FileOpen(CurRegFile, SwazilandFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Swaziland Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -27.4" & vbNewLine)
        Print(CurRegFile, "maxLat, -25.6" & vbNewLine)
        Print(CurRegFile, "minLon, 30.7" & vbNewLine)
        Print(CurRegFile, "maxLon, 32.2" & vbNewLine)
        ' Swaziland is the other region with 0.01 pixels: its 1.8 degrees of latitude and 1.5
        ' degrees of longitude give 180 and 150 steps.
        Print(CurRegFile, "PixelLat, 0.01" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.01" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\sz_adm1_mask.bil" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\sz_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        ' The second Swaziland entry points at sz_eazon.shp rather than an adm3 file, in the same
        ' path-plus-four-numbers form.
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\sz_eazon.shp, 1, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'Tanzania
        FileOpen(CurRegFile, TanzaniaFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Tanzania Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -12.3" & vbNewLine)
        Print(CurRegFile, "maxLat, -0.5" & vbNewLine)
        Print(CurRegFile, "minLon, 28.8" & vbNewLine)
        Print(CurRegFile, "maxLon, 41.0" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\tz_adm1_mask.bil" & vbNewLine)
        ' Tanzania, like Botswana and Lesotho, writes only one map entry, so no line with 1 as its
        ' first number follows.
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\tz_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'South Africa
        FileOpen(CurRegFile, SAfricaFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, South Africa Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -35.5" & vbNewLine)
        Print(CurRegFile, "maxLat, -21.5" & vbNewLine)
        Print(CurRegFile, "minLon, 15.6" & vbNewLine)
        Print(CurRegFile, "maxLon, 33.7" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\za_adm1_mask.bil" & vbNewLine)
        ' South Africa follows the two-map layout: adm2 with 2, then adm3 with 1.
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\za_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\za_adm3.shp, 1, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'Zambia
        FileOpen(CurRegFile, ZambiaFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Zambia Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -18.6" & vbNewLine)
        Print(CurRegFile, "maxLat, -7.7" & vbNewLine)
        Print(CurRegFile, "minLon, 21.4" & vbNewLine)
        Print(CurRegFile, "maxLon, 34.3" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\zm_adm1_mask.bil" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\zm_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\zm_adm3.shp, 1, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'Zimbabwe
        FileOpen(CurRegFile, ZimbabweFile, OpenMode.Output)
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, Zimbabwe Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -22.8" & vbNewLine)
        Print(CurRegFile, "maxLat, -15.3" & vbNewLine)
        Print(CurRegFile, "minLon, 24.8" & vbNewLine)
        Print(CurRegFile, "maxLon, 33.4" & vbNewLine)
        Print(CurRegFile, "PixelLat, 0.05" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.05" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\zw_adm1_mask.bil" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\zw_adm2.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\zw_adm3.shp, 1, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        FileClose(CurRegFile)

        'SADC
        FileOpen(CurRegFile, SADCFile, OpenMode.Output)
        ' SADC covers -36.9 to 7.4 latitude and 9.4 to 55.0 longitude, a wider box than any single
        ' country block in this routine.
        CurRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(CurRegFile, "Description, SADC Main Summer Season" & vbNewLine)
        Print(CurRegFile, "minLat, -36.9" & vbNewLine)
        Print(CurRegFile, "maxLat, 7.4" & vbNewLine)
        Print(CurRegFile, "minLon, 9.4" & vbNewLine)
        Print(CurRegFile, "maxLon, 55.0" & vbNewLine)
        ' At 0.1, the 44.3-degree latitude span and the 45.6-degree longitude span give 443 and
        ' 456 steps; at 0.05 those counts would double to 886 and 912.
        Print(CurRegFile, "PixelLat, 0.1" & vbNewLine)
        Print(CurRegFile, "PixelLon, 0.1" & vbNewLine)
        Print(CurRegFile, "initialDekad, 25" & vbNewLine)
        Print(CurRegFile, "finalDekad, 15" & vbNewLine)
        ' SADC's mask and map files use the dc_ prefix instead of a two-letter country prefix.
        Print(CurRegFile, "MaskName, " & CurRegion.WRSIDataFolder & "\static\dc_tiny_mask.bil" & vbNewLine)
        Print(CurRegFile, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\dc_adm1.shp, 2, 0, 0, 0" & vbNewLine)
        Print(CurRegFile, "WRSIDataDir, " & CurRegion.WRSIDataFolder & vbNewLine)
        ' This close ends the last file, so nothing is left open when the routine returns and the
        ' file number is free again.
        FileClose(CurRegFile)

    End Sub
#End Region

End Module
