' Writes seven plain-text region definition files, one for the whole of Africa, one each for five
' East African countries and one for their combined extent. Each file is a list of "key, value"
' lines: a description, a latitude and longitude bounding box, pixel sizes, start and end dekads,
' a mask raster, one or more shapefile entries and the data folder. The files are built one at a
' time on a single file number, with each file closed before the next is opened. Existing files
' with these names are overwritten.
Option Strict Off
Option Explicit On

Imports System.Math
Imports gis_functions
Imports System.Data.Odbc

Partial Module WRSI


    ''' <summary>
    ''' Takes no input and returns nothing; its only effect is the seven files on disk, so calling
    ''' it again regenerates them with the same contents.
    ''' </summary>
    Public Sub makeDefaultRegionsEAC()
        Dim FnIn, burundiFn, KenyaFn, TanzaniaFn, RwandaFn, UgandaFn, EACFn As String
        ' Only the WRSIDataFolder field of this structure is used, as a holder for the data folder
        ' path that goes into the mask and WRSIDataDir lines.
        Dim rs As RegionSet
        Dim f As Integer
        Dim regionFilesDir As String

        ' The path is joined with no separator, so ProgramApplicationDataDirectory must already
        ' end with one. The regions folder is not created here, so it must exist before FileOpen
        ' runs.
        regionFilesDir = ProgramApplicationDataDirectory + "regions"

        FnIn = regionFilesDir + "\Africa.region"
        burundiFn = regionFilesDir + "\Burundi.region"
        KenyaFn = regionFilesDir + "\Kenya.region"
        TanzaniaFn = regionFilesDir + "\Tanzania.region"
        RwandaFn = regionFilesDir + "\Rwanda.region"
        UgandaFn = regionFilesDir + "\Uganda.region"
        EACFn = regionFilesDir + "\EAC.region"

        ' One free file number is taken once and reused for every file. This only works because
        ' each FileClose runs before the next FileOpen.
        f = FreeFile()
        FileOpen(f, FnIn, OpenMode.Output)
        rs.WRSIDataFolder = ProgramApplicationDataDirectory + "data"

        ' Print adds no line break, so every key/value line appends vbCrLf itself to keep one
        ' entry per line.
        Print(f, "Description, Africa Extent" + vbCrLf)
        Print(f, "minLat, -39.975" + vbCrLf)
        Print(f, "maxLat, 39.975" + vbCrLf)
        Print(f, "minLon, -19.975" + vbCrLf)
        ' The Africa box spans 79.95 degrees of latitude and 74.95 of longitude. At 0.05 per pixel
        ' that is 1599 and 1499 steps.
        Print(f, "maxLon, 54.975" + vbCrLf)
        Print(f, "PixelLat, 0.05" + vbCrLf)
        Print(f, "PixelLon, 0.05" + vbCrLf)
        ' Every file gets the same start dekad (19) and end dekad (18), so the start is
        ' numerically after the end.
        Print(f, "initialDekad, 19" + vbCrLf)
        Print(f, "finalDekad, 18" + vbCrLf)

        ' The mask path and the WRSIDataDir line both use the data folder stored in rs just above,
        ' so they point into the same folder.
        Print(f, "MaskName, " + rs.WRSIDataFolder + "\static\Africa_chirps_mask.bil" + vbCrLf)
        ' The map path repeats ProgramApplicationDataDirectory + "data" directly rather than
        ' reading rs. Changing the data folder therefore means editing both forms.
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\af_adm1.shp, 2, 0, 0, 0" + vbCrLf)
        Print(f, "WRSIDataDir, " + rs.WRSIDataFolder + vbCrLf)

        FileClose(f)

        FileOpen(f, burundiFn, OpenMode.Output)
        rs.WRSIDataFolder = ProgramApplicationDataDirectory + "data"

        Print(f, "Description, Burundi Main Summer Season" + vbCrLf)
        Print(f, "minLat, -4.6" + vbCrLf)
        Print(f, "maxLat, -2.2" + vbCrLf)
        Print(f, "minLon, 28.9" + vbCrLf)
        Print(f, "maxLon, 31" + vbCrLf)
        ' Burundi and Rwanda use a 0.01 pixel. Burundi's 2.4 by 2.1 degree box is 240 by 210
        ' steps.
        Print(f, "PixelLat, 0.01" + vbCrLf)
        Print(f, "PixelLon, 0.01" + vbCrLf)
        Print(f, "initialDekad, 19" + vbCrLf)
        Print(f, "finalDekad, 18" + vbCrLf)

        Print(f, "MaskName, " + rs.WRSIDataFolder + "\static\" + "burundi_adm1_mask.bil" + vbCrLf)
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\burundi_adm1.shp, 2, 0, 0, 0" + vbCrLf)
        ' Country files list two shapefiles, adm1 with first number 2 and then adm2 with 1. The
        ' Africa and EAC files list only one.
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\burundi_adm2.shp, 1, 0, 0, 0" + vbCrLf)
        Print(f, "WRSIDataDir, " + rs.WRSIDataFolder + vbCrLf)

        FileClose(f)

        ' Kenya, Tanzania and Uganda keep the 0.05 pixel. For example, Kenya's 10.3 by 8.8 degrees
        ' gives 206 by 176 steps.
        FileOpen(f, KenyaFn, OpenMode.Output)
        rs.WRSIDataFolder = ProgramApplicationDataDirectory + "data"

        Print(f, "Description, Kenya Main Summer Season" + vbCrLf)
        Print(f, "minLat, -5.2" + vbCrLf)
        Print(f, "maxLat, 5.1" + vbCrLf)
        Print(f, "minLon, 33.5" + vbCrLf)
        Print(f, "maxLon, 42.3" + vbCrLf)
        Print(f, "PixelLat, 0.05" + vbCrLf)
        Print(f, "PixelLon, 0.05" + vbCrLf)
        Print(f, "initialDekad, 19" + vbCrLf)
        Print(f, "finalDekad, 18" + vbCrLf)

        Print(f, "MaskName, " + rs.WRSIDataFolder + "\static\" + "Kenya_adm1_mask.bil" + vbCrLf)
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\Kenya_adm1.shp, 2, 0, 0, 0" + vbCrLf)
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\Kenya_adm2.shp, 1, 0, 0, 0" + vbCrLf)
        Print(f, "WRSIDataDir, " + rs.WRSIDataFolder + vbCrLf)

        FileClose(f)

        FileOpen(f, TanzaniaFn, OpenMode.Output)
        rs.WRSIDataFolder = ProgramApplicationDataDirectory + "data"

        Print(f, "Description, Tanzania Main Summer Season" + vbCrLf)
        Print(f, "minLat, -12.3" + vbCrLf)
        Print(f, "maxLat, -0.4" + vbCrLf)
        Print(f, "minLon, 28.7" + vbCrLf)
        Print(f, "maxLon, 41" + vbCrLf)
        Print(f, "PixelLat, 0.05" + vbCrLf)
        Print(f, "PixelLon, 0.05" + vbCrLf)
        Print(f, "initialDekad, 19" + vbCrLf)
        Print(f, "finalDekad, 18" + vbCrLf)

        Print(f, "MaskName, " + rs.WRSIDataFolder + "\static\" + "Tanzania_adm1_mask.bil" + vbCrLf)
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\Tanzania_adm1.shp, 2, 0, 0, 0" + vbCrLf)
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\Tanzania_adm2.shp, 1, 0, 0, 0" + vbCrLf)
        Print(f, "WRSIDataDir, " + rs.WRSIDataFolder + vbCrLf)

        FileClose(f)

        FileOpen(f, RwandaFn, OpenMode.Output)
        rs.WRSIDataFolder = ProgramApplicationDataDirectory + "data"

        Print(f, "Description, Rwanda Main Summer Season" + vbCrLf)
        Print(f, "minLat, -3" + vbCrLf)
        Print(f, "maxLat, -0.9" + vbCrLf)
        Print(f, "minLon, 28.7" + vbCrLf)
        Print(f, "maxLon, 31" + vbCrLf)
        Print(f, "PixelLat, 0.01" + vbCrLf)
        Print(f, "PixelLon, 0.01" + vbCrLf)
        Print(f, "initialDekad, 19" + vbCrLf)
        Print(f, "finalDekad, 18" + vbCrLf)

        Print(f, "MaskName, " + rs.WRSIDataFolder + "\static\" + "Rwanda_adm1_mask.bil" + vbCrLf)
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\Rwanda_adm1.shp, 2, 0, 0, 0" + vbCrLf)
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\Rwanda_adm2.shp, 1, 0, 0, 0" + vbCrLf)
        Print(f, "WRSIDataDir, " + rs.WRSIDataFolder + vbCrLf)

        FileClose(f)

        FileOpen(f, UgandaFn, OpenMode.Output)
        rs.WRSIDataFolder = ProgramApplicationDataDirectory + "data"

        Print(f, "Description, Uganda Main Summer Season" + vbCrLf)
        Print(f, "minLat, -1.8" + vbCrLf)
        Print(f, "maxLat, 4.5" + vbCrLf)
        Print(f, "minLon, 29.3" + vbCrLf)
        Print(f, "maxLon, 35.3" + vbCrLf)
        Print(f, "PixelLat, 0.05" + vbCrLf)
        Print(f, "PixelLon, 0.05" + vbCrLf)
        Print(f, "initialDekad, 19" + vbCrLf)
        Print(f, "finalDekad, 18" + vbCrLf)

        Print(f, "MaskName, " + rs.WRSIDataFolder + "\static\" + "Uganda_adm1_mask.bil" + vbCrLf)
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\Uganda_adm1.shp, 2, 0, 0, 0" + vbCrLf)
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\Uganda_adm2.shp, 1, 0, 0, 0" + vbCrLf)
        Print(f, "WRSIDataDir, " + rs.WRSIDataFolder + vbCrLf)

        FileClose(f)

        FileOpen(f, EACFn, OpenMode.Output)
        rs.WRSIDataFolder = ProgramApplicationDataDirectory + "data"

        Print(f, "Description, EAC Main Summer Season" + vbCrLf)
        ' The EAC box is wider than every country box written above, spanning 18.1 by 14.3
        ' degrees, which is 362 by 286 steps at 0.05.
        Print(f, "minLat, -12.6" + vbCrLf)
        Print(f, "maxLat, 5.5" + vbCrLf)
        Print(f, "minLon, 28.2" + vbCrLf)
        Print(f, "maxLon, 42.5" + vbCrLf)
        Print(f, "PixelLat, 0.05" + vbCrLf)
        Print(f, "PixelLon, 0.05" + vbCrLf)
        Print(f, "initialDekad, 19" + vbCrLf)
        Print(f, "finalDekad, 18" + vbCrLf)

        ' Unlike the country files, EAC uses adm0 mask and map files.
        Print(f, "MaskName, " + rs.WRSIDataFolder + "\static\EAC_adm0_mask.bil" + vbCrLf)
        Print(f, "defaultMapFile, " + ProgramApplicationDataDirectory + "data\maps\EAC_adm0.shp, 2, 0, 0, 0" + vbCrLf)
        Print(f, "WRSIDataDir, " + rs.WRSIDataFolder + vbCrLf)

        ' This closes the last file, so no file number is left open when the sub returns normally.
        FileClose(f)

    End Sub

End Module
