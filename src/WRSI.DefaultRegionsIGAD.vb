Partial Module WRSI


    ''' <summary>
    ''' Writes thirteen default region files into the regions folder: one for Africa, eleven for
    ''' countries and one for IGAD. Each file is plain text with one "key, value" line per setting.
    ''' OpenMode.Output replaces any existing file of the same name. An exception at any step ends
    ''' the method; files already written stay, and later ones are not written.
    ''' </summary>
    Public Sub makeDefaultRegionsIGAD()
        ' Region settings are written as plain text in three stages: every file path is worked out
        ' first from ProgramApplicationDataDirectory, then each block opens one file, prints its
        ' lines and closes it before the next block begins. The blocks share only the number from
        ' FreeFile and thisRegion, whose WRSIDataFolder is reset to the same value in every block.
        ' Every file carries the same keys in the same order. Between files only the bounds, pixel
        ' size, mask name and map layers change. The order of blocks decides which files are
        ' already rewritten when an exception stops the method.
        Dim regionFileName As String
        ' Declared without New, and only its WRSIDataFolder is ever set or read. The field
        ' assignments rely on RegionSet being a value type, since assigning a field through an
        ' unset reference would throw. Nothing else of the structure reaches the files.
        Dim thisRegion As RegionSet
        ' Common prefix for all thirteen paths below. It has no trailing backslash, which is why
        ' each file name is joined with an explicit "\".
        Dim regionFolder As String

        ' Each name is tied to its contents only by the block that opens it, not by the variable
        ' name. Adding a region takes a variable, a path assignment and a matching open, print and
        ' close block.
        Dim burundiRegionFileName As String
        Dim djiboutiRegionFileName As String
        Dim somaliaRegionFileName As String
        Dim ethiopiaRegionFileName As String
        Dim eritreaRegionFileName As String
        Dim igad_RegionFileName As String
        Dim kenyaRegionFileName As String
        Dim rwandaRegionFileName As String
        Dim sudanRegionFileName As String
        Dim TanzaniaRegionFileName As String
        Dim UgandaRegionFileName As String
        Dim SouthSudanRegionFileName As String

        ' Holds the one number returned by FreeFile below, reused for every FileOpen and FileClose
        ' in this method.
        Dim regionFileNumber As Integer
        ' No separator is added here, so ProgramApplicationDataDirectory must end with a
        ' backslash. The "data" and "data\maps" paths below rely on the same rule. FileOpen fails
        ' if the regions folder does not exist.
        regionFolder = ProgramApplicationDataDirectory & "regions"

        ' Nothing checks that the paths differ. If two variables held the same name, the later
        ' block would truncate and overwrite the earlier file.
        regionFileName = regionFolder & "\" & "Africa.region"
        ' This variable holds Djibouti.region, and the block that opens it writes Djibouti
        ' settings. Burundi settings go to djiboutiRegionFileName, which holds Burundi.region, so
        ' each file's name matches its contents.
        burundiRegionFileName = regionFolder & "\" & "Djibouti.region"
        somaliaRegionFileName = regionFolder & "\" & "Somalia.region"
        ethiopiaRegionFileName = regionFolder & "\" & "Ethiopia.region"
        eritreaRegionFileName = regionFolder & "\" & "Eritrea.region"
        djiboutiRegionFileName = regionFolder & "\" & "Burundi.region"
        kenyaRegionFileName = regionFolder & "\" & "Kenya.region"
        TanzaniaRegionFileName = regionFolder & "\" & "Tanzania.region"
        rwandaRegionFileName = regionFolder & "\" & "Rwanda.region"
        UgandaRegionFileName = regionFolder & "\" & "Uganda.region"
        ' The file name has no space, while the Description written into it reads "South Sudan".
        ' Its mask and map names follow the file name form.
        SouthSudanRegionFileName = regionFolder & "\" & "SouthSudan.region"
        sudanRegionFileName = regionFolder & "\" & "Sudan.region"
        ' IGAD.region is opened last, so it is rewritten only if all twelve earlier blocks finish
        ' without an exception.
        igad_RegionFileName = regionFolder & "\" & "IGAD.region"
        ' One file number serves every file. This works only because each FileOpen is matched by a
        ' FileClose before the next open.
        regionFileNumber = FreeFile()


        ' If this first open fails, for example because the regions folder is missing, no region
        ' file has been changed yet.
        FileOpen(regionFileNumber, regionFileName, OpenMode.Output)
        ' The data folder path, with no trailing separator. Both MaskName and WRSIDataDir below
        ' are built from it.
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        ' Print adds no line end of its own, so every line carries vbCrLf.
        Print(regionFileNumber, "Description, Africa Extent" & vbCrLf)
        ' These bounds sit 0.025, half a 0.05 pixel, inside -40..40 and -20..55. Taken as pixel
        ' centres they give (39.975 - -39.975) / 0.05 + 1 = 1600 rows and (54.975 - -19.975) /
        ' 0.05 + 1 = 1500 columns.
        Print(regionFileNumber, "minLat, -39.975" & vbCrLf)
        Print(regionFileNumber, "maxLat, 39.975" & vbCrLf)
        Print(regionFileNumber, "minLon, -19.975" & vbCrLf)
        Print(regionFileNumber, "maxLon, 54.975" & vbCrLf)
        ' All values are string literals rather than formatted numbers, so the files always use a
        ' dot as the decimal separator whatever the machine's culture.
        Print(regionFileNumber, "PixelLat, 0.05" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.05" & vbCrLf)
        ' finalDekad is lower than initialDekad, so the window crosses the year end. At 36 dekads
        ' a year, 19 through 36 and then 1 through 18 make 36 dekads. Every file uses this same
        ' pair.
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        ' WRSIDataFolder has no trailing backslash, so the static subfolder path starts with one.
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\Africa_chirps_mask.bil" & vbCrLf)
        ' The map path is built from ProgramApplicationDataDirectory directly, not from
        ' WRSIDataFolder. It lands in the same data folder only because both spell out "data". The
        ' four numbers after the path are literal text. Across the files only the first varies: 2
        ' on adm1 and adm0 lines, 1 on adm2 lines.
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\af_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        ' WRSIDataDir ends every file. That makes the Africa file 12 lines long: Description, four
        ' bounds, two pixel sizes, two dekads, MaskName, one defaultMapFile and WRSIDataDir.
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        ' Closing here flushes the file and frees regionFileNumber. The next FileOpen reuses that
        ' number and would raise an error if this file were still open.
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, burundiRegionFileName, OpenMode.Output)
        ' Set again in each block, so no block's paths depend on an earlier block having run.
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, Djibouti Main Summer Season" & vbCrLf)
        ' Djibouti's box, 2 by 1.8 degrees, is the smallest written in this method.
        Print(regionFileNumber, "minLat, 10.8" & vbCrLf)
        Print(regionFileNumber, "maxLat, 12.8" & vbCrLf)
        Print(regionFileNumber, "minLon, 41.7" & vbCrLf)
        Print(regionFileNumber, "maxLon, 43.5" & vbCrLf)
        ' Djibouti uses a finer 0.01 grid: (12.8 - 10.8) / 0.01 = 200 rows by (43.5 - 41.7) / 0.01
        ' = 180 columns.
        Print(regionFileNumber, "PixelLat, 0.01" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.01" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\Djibouti_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Djibouti_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        ' A file may carry several defaultMapFile lines. Country files list adm1 and then adm2,
        ' except South Sudan and Sudan, which list adm1 only.
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Djibouti_adm2.shp, 1, 0, 0, 0" & vbCrLf)
        ' Country files with an adm2 layer run to 13 lines, one more than the Africa file.
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, somaliaRegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, Somalia Main Summer Season" & vbCrLf)
        ' At 0.05 the Somalia box gives (12.7 - -2.4) / 0.05 = 302 rows by (52 - 40.5) / 0.05 =
        ' 230 columns.
        Print(regionFileNumber, "minLat, -2.4" & vbCrLf)
        Print(regionFileNumber, "maxLat, 12.7" & vbCrLf)
        Print(regionFileNumber, "minLon, 40.5" & vbCrLf)
        Print(regionFileNumber, "maxLon, 52" & vbCrLf)
        Print(regionFileNumber, "PixelLat, 0.05" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.05" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\Somalia_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Somalia_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Somalia_adm2.shp, 1, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, ethiopiaRegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, Ethiopia Main Summer Season" & vbCrLf)
        ' At 0.05 the Ethiopia box gives (15.5 - 2.8) / 0.05 = 254 rows by (48.7 - 32.2) / 0.05 =
        ' 330 columns.
        Print(regionFileNumber, "minLat, 2.8" & vbCrLf)
        Print(regionFileNumber, "maxLat, 15.5" & vbCrLf)
        Print(regionFileNumber, "minLon, 32.2" & vbCrLf)
        Print(regionFileNumber, "maxLon, 48.7" & vbCrLf)
        Print(regionFileNumber, "PixelLat, 0.05" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.05" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\Ethiopia_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Ethiopia_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Ethiopia_adm2.shp, 1, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, eritreaRegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, Eritrea Main Summer Season" & vbCrLf)
        Print(regionFileNumber, "minLat, 12" & vbCrLf)
        Print(regionFileNumber, "maxLat, 18.3" & vbCrLf)
        Print(regionFileNumber, "minLon, 36.1" & vbCrLf)
        Print(regionFileNumber, "maxLon, 43.5" & vbCrLf)
        ' Eritrea uses a 0.025 grid: (18.3 - 12) / 0.025 = 252 rows by (43.5 - 36.1) / 0.025 = 296
        ' columns.
        Print(regionFileNumber, "PixelLat, 0.025" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.025" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\Eritrea_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Eritrea_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Eritrea_adm2.shp, 1, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, djiboutiRegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, Burundi Main Summer Season" & vbCrLf)
        Print(regionFileNumber, "minLat, -4.6" & vbCrLf)
        Print(regionFileNumber, "maxLat, -2.2" & vbCrLf)
        Print(regionFileNumber, "minLon, 28.9" & vbCrLf)
        Print(regionFileNumber, "maxLon, 31" & vbCrLf)
        ' Burundi uses a 0.01 grid: (-2.2 - -4.6) / 0.01 = 240 rows by (31 - 28.9) / 0.01 = 210
        ' columns.
        Print(regionFileNumber, "PixelLat, 0.01" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.01" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        ' The mask and map names for Burundi are lower case, unlike the other countries; Windows
        ' matches them regardless of case.
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\burundi_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\burundi_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\burundi_adm2.shp, 1, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, kenyaRegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, Kenya Main Summer Season" & vbCrLf)
        ' At 0.05 the Kenya box gives (5.1 - -5.2) / 0.05 = 206 rows by (42.3 - 33.5) / 0.05 = 176
        ' columns.
        Print(regionFileNumber, "minLat, -5.2" & vbCrLf)
        Print(regionFileNumber, "maxLat, 5.1" & vbCrLf)
        Print(regionFileNumber, "minLon, 33.5" & vbCrLf)
        Print(regionFileNumber, "maxLon, 42.3" & vbCrLf)
        Print(regionFileNumber, "PixelLat, 0.05" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.05" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        ' MaskName and the first defaultMapFile share the stem Kenya_adm1, as in the other country
        ' blocks. A renamed data file must be changed in both lines.
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\Kenya_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Kenya_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Kenya_adm2.shp, 1, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, TanzaniaRegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, Tanzania Main Summer Season" & vbCrLf)
        ' Tanzania's minLat of -12.3 is the southernmost edge of any country box here. At 0.05 the
        ' box gives (-0.4 - -12.3) / 0.05 = 238 rows by (41 - 28.7) / 0.05 = 246 columns.
        Print(regionFileNumber, "minLat, -12.3" & vbCrLf)
        Print(regionFileNumber, "maxLat, -0.4" & vbCrLf)
        Print(regionFileNumber, "minLon, 28.7" & vbCrLf)
        Print(regionFileNumber, "maxLon, 41" & vbCrLf)
        Print(regionFileNumber, "PixelLat, 0.05" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.05" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\Tanzania_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Tanzania_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Tanzania_adm2.shp, 1, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, rwandaRegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, Rwanda Main Summer Season" & vbCrLf)
        Print(regionFileNumber, "minLat, -3" & vbCrLf)
        Print(regionFileNumber, "maxLat, -0.9" & vbCrLf)
        Print(regionFileNumber, "minLon, 28.7" & vbCrLf)
        Print(regionFileNumber, "maxLon, 31" & vbCrLf)
        ' Rwanda uses a 0.01 grid: (-0.9 - -3) / 0.01 = 210 rows by (31 - 28.7) / 0.01 = 230
        ' columns.
        Print(regionFileNumber, "PixelLat, 0.01" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.01" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\Rwanda_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Rwanda_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Rwanda_adm2.shp, 1, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, UgandaRegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, Uganda Main Summer Season" & vbCrLf)
        ' At 0.05 the Uganda box gives (4.5 - -1.8) / 0.05 = 126 rows by (35.3 - 29.3) / 0.05 =
        ' 120 columns.
        Print(regionFileNumber, "minLat, -1.8" & vbCrLf)
        Print(regionFileNumber, "maxLat, 4.5" & vbCrLf)
        Print(regionFileNumber, "minLon, 29.3" & vbCrLf)
        Print(regionFileNumber, "maxLon, 35.3" & vbCrLf)
        Print(regionFileNumber, "PixelLat, 0.05" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.05" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\Uganda_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Uganda_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Uganda_adm2.shp, 1, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, SouthSudanRegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, South Sudan Main Summer Season" & vbCrLf)
        ' "3.0" is written with a trailing zero, unlike the other bounds, though its value is 3.
        ' At 0.05 the box gives (12.7 - 3.0) / 0.05 = 194 rows by (36.5 - 23.5) / 0.05 = 260
        ' columns.
        Print(regionFileNumber, "minLat, 3.0" & vbCrLf)
        Print(regionFileNumber, "maxLat, 12.7" & vbCrLf)
        Print(regionFileNumber, "minLon, 23.5" & vbCrLf)
        Print(regionFileNumber, "maxLon, 36.5" & vbCrLf)
        Print(regionFileNumber, "PixelLat, 0.05" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.05" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        ' With no adm2 line, this file is 12 lines long, like Sudan's.
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\SouthSudan_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\SouthSudan_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        '================
        FileOpen(regionFileNumber, sudanRegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, Sudan Main Summer Season" & vbCrLf)
        ' Sudan's box overlaps South Sudan's between 7.9 and 12.7 degrees latitude. At 0.05 it
        ' gives (23.7 - 7.9) / 0.05 = 316 rows by (39.4 - 21.0) / 0.05 = 368 columns, the largest
        ' country grid here.
        Print(regionFileNumber, "minLat, 7.9" & vbCrLf)
        Print(regionFileNumber, "maxLat, 23.7" & vbCrLf)
        Print(regionFileNumber, "minLon, 21.0" & vbCrLf)
        Print(regionFileNumber, "maxLon, 39.4" & vbCrLf)
        Print(regionFileNumber, "PixelLat, 0.05" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.05" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\Sudan_adm1_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Sudan_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

        ' The IGAD box also lies wholly inside the Africa box written first. -13.5 and 24.7 fall
        ' within -39.975 to 39.975, and 20.3 and 52.9 fall within -19.975 to 54.975.
        FileOpen(regionFileNumber, igad_RegionFileName, OpenMode.Output)
        thisRegion.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Print(regionFileNumber, "Description, IGAD Main Summer Season" & vbCrLf)
        ' The IGAD box encloses every country box written above. Its south edge lies below
        ' Tanzania's -12.3, its north edge above Sudan's 23.7, its west edge below Sudan's 21.0
        ' and its east edge above Somalia's 52. At 0.05 this gives (24.7 - -13.5) / 0.05 = 764
        ' rows by (52.9 - 20.3) / 0.05 = 652 columns.
        Print(regionFileNumber, "minLat, -13.5" & vbCrLf)
        Print(regionFileNumber, "maxLat, 24.7" & vbCrLf)
        Print(regionFileNumber, "minLon, 20.3" & vbCrLf)
        Print(regionFileNumber, "maxLon, 52.9" & vbCrLf)
        Print(regionFileNumber, "PixelLat, 0.05" & vbCrLf)
        Print(regionFileNumber, "PixelLon, 0.05" & vbCrLf)
        Print(regionFileNumber, "initialDekad, 19" & vbCrLf)
        Print(regionFileNumber, "finalDekad, 18" & vbCrLf)
        ' The bloc file uses adm0 mask and map files, where the country files use adm1.
        Print(regionFileNumber, "MaskName, " & thisRegion.WRSIDataFolder & "\static\IGAD_adm0_mask.bil" & vbCrLf)
        Print(regionFileNumber, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\IGAD_adm0.shp, 2, 0, 0, 0" & vbCrLf)
        Print(regionFileNumber, "WRSIDataDir, " & thisRegion.WRSIDataFolder & vbCrLf)
        FileClose(regionFileNumber)

    End Sub

End Module
