' Writes eighteen default region definition files into the regions folder under the program's
' application data directory: one for the whole of Africa, one for West Africa and sixteen for
' single countries. Each file is plain text with one "key, value" line per setting, in the same
' key order every time. The settings are a description, a latitude/longitude bounding box, a 0.05
' pixel size, start and end dekads, a mask raster path, a default shapefile with four trailing
' numbers, and the data directory. One file number from FreeFile is reused for every file, which
' works because each file is closed before the next is opened. Existing files with the same names
' are overwritten, so calling it resets these regions to the values written below.
Partial Module WRSI

    ''' <summary>
    ''' Takes no input and returns nothing; every path comes from ProgramApplicationDataDirectory.
    ''' The regions folder must already exist, because FileOpen in Output mode creates or truncates
    ''' a file but not its directory. There is no error handling here, so any I/O failure raises out
    ''' of the method and the remaining files are not written.
    ''' </summary>
    Sub makeDefaultRegionsWestAfrica()
        ' Plain concatenation with no separator, so ProgramApplicationDataDirectory must end in a
        ' path separator: with C:\App\ this gives C:\App\regions, while C:\App would give
        ' C:\Appregions.
        Dim RegDir As String = ProgramApplicationDataDirectory & "regions"

        ' Each file name is the region label plus the .region extension, joined with a backslash
        ' in Windows style; the names, spellings included, are exactly what appears on disk.
        Dim regionFileName As String = RegDir & "\Africa.region"

        ' The seventeen names below pair with the blocks further down in declaration order, from
        ' regionFileName2 for West Africa through regionFileName18 for Togo.
        Dim regionFileName2 As String = RegDir & "\West Africa.region"
        Dim regionFileName3 As String = RegDir & "\Benin.region"
        Dim regionFileName4 As String = RegDir & "\Burkina Faso.region"
        Dim regionFileName5 As String = RegDir & "\Cameroon.region"
        Dim regionFileName6 As String = RegDir & "\Chad.region"
        Dim regionFileName7 As String = RegDir & "\Gambie.region"
        Dim regionFileName8 As String = RegDir & "\Ghana.region"
        Dim regionFileName9 As String = RegDir & "\Guine Conakry.region"
        Dim regionFileName10 As String = RegDir & "\Guinee Bissau.region"
        Dim regionFileName11 As String = RegDir & "\Liberia.region"
        Dim regionFileName12 As String = RegDir & "\Mali.region"
        Dim regionFileName13 As String = RegDir & "\Mauritanie.region"
        Dim regionFileName14 As String = RegDir & "\Niger.region"
        Dim regionFileName15 As String = RegDir & "\Nigeria.region"
        Dim regionFileName16 As String = RegDir & "\Senegal.region"
        Dim regionFileName17 As String = RegDir & "\Sierra Leonne.region"
        Dim regionFileName18 As String = RegDir & "\Togo.region"

        ' FreeFile is called only once; the same number stays valid for every later FileOpen
        ' because each FileClose releases it before the next open.
        Dim User_File1 As Integer = FreeFile()
        ' Output mode creates the file or empties an existing one, so earlier contents of
        ' Africa.region are replaced, not merged.
        FileOpen(User_File1, regionFileName, OpenMode.Output)
        ' Only its WRSIDataFolder field is used here, as a holder for the data folder path that
        ' feeds the MaskName and WRSIDataDir lines; the variable is not passed anywhere else in
        ' this method.
        Dim WRSIbj As RegionSet
        ' Same concatenation rule as RegDir: the data folder is the application data directory
        ' plus data, with no separator added.
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        ' Print adds no line terminator of its own, so each call appends vbCrLf to produce one
        ' CRLF-ended line; every line is the key, a comma and a space, then the value.
        Print(User_File1, "Description, Africa Extent" & vbCrLf)
        ' Each Africa bound lies half a 0.05 pixel inside a whole degree: 40 - 0.025 = 39.975
        ' here, -20 + 0.025 = -19.975 and 55 - 0.025 = 54.975 for longitude.
        Print(User_File1, "minLat, -39.975" & vbCrLf)
        Print(User_File1, "maxLat, 39.975" & vbCrLf)
        Print(User_File1, "minLon, -19.975" & vbCrLf)
        Print(User_File1, "maxLon, 54.975" & vbCrLf)
        ' Both pixel sizes are 0.05 in every file; the Africa latitude bounds differ by 39.975 -
        ' (-39.975) = 79.95, which is 1599 steps of 0.05.
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        ' initialDekad 19 and finalDekad 18 are written unchanged into every file, so in each file
        ' the start value is greater than the end value.
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)
        ' The mask path is built from the data folder set just above.
        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Africa_chirps_mask.bil" & vbCrLf)
        ' The shapefile path is built from ProgramApplicationDataDirectory directly rather than
        ' from WRSIbj.WRSIDataFolder, but both resolve under the same data folder; the four
        ' numbers after the path are identical in every file and are written verbatim.
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\af_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        ' The last line of each file records the data folder itself. It holds the same value in
        ' every file because WRSIbj.WRSIDataFolder is set to the same string before each block.
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        ' Closing here flushes Africa.region and frees User_File1 for the West Africa block;
        ' opening another file under the same number while this one was still open would raise an
        ' error.
        FileClose(User_File1)

        '######################### West Africa #########################
        FileOpen(User_File1, regionFileName2, OpenMode.Output)
        ' Reassigns the value already held from the Africa block, so this block's output does not
        ' depend on anything before it; every block below repeats this step.
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        ' Only this file's description names a season; every other description ends in Extent.
        Print(User_File1, "Description, West Africa Main Summer Season" & vbCrLf)
        ' West Africa spans 28.6 - 0.3 = 28.3 degrees of latitude, which is 566 steps of 0.05, and
        ' -19.6 to 26 in longitude, which is 45.6 degrees or 912 steps.
        Print(User_File1, "minLat, 0.3" & vbCrLf)
        Print(User_File1, "maxLat, 28.6" & vbCrLf)
        Print(User_File1, "minLon, -19.6" & vbCrLf)
        Print(User_File1, "maxLon, 26" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)
        ' West Africa uses an adm1 mask and shapefile, while each country file from Benin on uses
        ' adm2 files named after the country with any space removed.
        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\west_africa_adm1_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\west_africa_adm1.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Benin #########################
        FileOpen(User_File1, regionFileName3, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Benin Extent" & vbCrLf)
        ' Unlike the Africa bounds, country bounds are whole multiples of 0.05: Benin runs 12.75 -
        ' 5.95 = 6.8 degrees north to south (136 steps) and 4 - 0.65 = 3.35 degrees east to west
        ' (67 steps).
        Print(User_File1, "minLat, 5.95" & vbCrLf)
        Print(User_File1, "maxLat, 12.75" & vbCrLf)
        Print(User_File1, "minLon, 0.65" & vbCrLf)
        Print(User_File1, "maxLon, 4" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)
        ' The mask and shapefile for a country share one base name, here Benin_adm2, with the .bil
        ' under data\static and the .shp under data\maps.
        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Benin_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Benin_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Burkina Faso #########################
        FileOpen(User_File1, regionFileName4, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        ' The description and the .region file name keep the space in Burkina Faso, while the mask
        ' and map names drop it; the other two-word countries below follow the same pattern.
        Print(User_File1, "Description, Burkina Faso Extent" & vbCrLf)
        Print(User_File1, "minLat, 9.1" & vbCrLf)
        Print(User_File1, "maxLat, 15.4" & vbCrLf)
        Print(User_File1, "minLon, -5.9" & vbCrLf)
        Print(User_File1, "maxLon, 2.8" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\BurkinaFaso_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\BurkinaFaso_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Cameroon #########################
        FileOpen(User_File1, regionFileName5, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Cameroon Extent" & vbCrLf)
        ' Values are written as literal text, so a whole number such as 1 appears without
        ' decimals, and no culture-specific number formatting is involved.
        Print(User_File1, "minLat, 1" & vbCrLf)
        Print(User_File1, "maxLat, 13.7" & vbCrLf)
        Print(User_File1, "minLon, 8.1" & vbCrLf)
        Print(User_File1, "maxLon, 16.6" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Cameroon_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Cameroon_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Chad #########################
        FileOpen(User_File1, regionFileName6, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Chad Extent" & vbCrLf)
        Print(User_File1, "minLat, 6.6" & vbCrLf)
        Print(User_File1, "maxLat, 24.3" & vbCrLf)
        Print(User_File1, "minLon, 12.9" & vbCrLf)
        ' Chad spans 24.55 - 12.9 = 11.65 degrees of longitude (233 steps) and 24.3 - 6.6 = 17.7
        ' degrees of latitude (354 steps), the tallest country box here.
        Print(User_File1, "maxLon, 24.55" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Chad_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Chad_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Gambie #########################
        FileOpen(User_File1, regionFileName7, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Gambie Extent" & vbCrLf)
        ' The smallest box in this method: 14.05 - 12.85 = 1.2 degrees (24 steps) by -13.55 -
        ' (-17.05) = 3.5 degrees (70 steps).
        Print(User_File1, "minLat, 12.85" & vbCrLf)
        Print(User_File1, "maxLat, 14.05" & vbCrLf)
        ' Negative longitudes lie west of Greenwich, so minLon is the more negative value: -17.05
        ' is west of -13.55.
        Print(User_File1, "minLon, -17.05" & vbCrLf)
        Print(User_File1, "maxLon, -13.55" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Gambie_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Gambie_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Ghana #########################
        FileOpen(User_File1, regionFileName8, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Ghana Extent" & vbCrLf)
        Print(User_File1, "minLat, 4.4" & vbCrLf)
        Print(User_File1, "maxLat, 11.5" & vbCrLf)
        Print(User_File1, "minLon, -3.5" & vbCrLf)
        Print(User_File1, "maxLon, 1.5" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Ghana_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Ghana_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Guine Conakry #########################
        FileOpen(User_File1, regionFileName9, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Guine Conakry Extent" & vbCrLf)
        Print(User_File1, "minLat, 6.9" & vbCrLf)
        Print(User_File1, "maxLat, 12.95" & vbCrLf)
        Print(User_File1, "minLon, -15.5" & vbCrLf)
        Print(User_File1, "maxLon, -7.25" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\GuineConakry_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\GuineConakry_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Guinee Bissau #########################
        FileOpen(User_File1, regionFileName10, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Guinee Bissau Extent" & vbCrLf)
        ' Guinee Bissau covers 12.8 - 10.75 = 2.05 degrees (41 steps) by -13.45 - (-16.9) = 3.45
        ' degrees (69 steps).
        Print(User_File1, "minLat, 10.75" & vbCrLf)
        Print(User_File1, "maxLat, 12.8" & vbCrLf)
        Print(User_File1, "minLon, -16.9" & vbCrLf)
        Print(User_File1, "maxLon, -13.45" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\GuineeBissau_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\GuineeBissau_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Liberia #########################
        FileOpen(User_File1, regionFileName11, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Liberia Extent" & vbCrLf)
        Print(User_File1, "minLat, 4.1" & vbCrLf)
        Print(User_File1, "maxLat, 8.8" & vbCrLf)
        Print(User_File1, "minLon, -11.7" & vbCrLf)
        Print(User_File1, "maxLon, -7.15" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Liberia_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Liberia_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Mali #########################
        FileOpen(User_File1, regionFileName12, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Mali Extent" & vbCrLf)
        ' Mali's box is 25.8 - 9.4 = 16.4 degrees tall (328 steps) and 5.1 - (-13.1) = 18.2
        ' degrees wide (364 steps), the widest country box in this method.
        Print(User_File1, "minLat, 9.4" & vbCrLf)
        Print(User_File1, "maxLat, 25.8" & vbCrLf)
        Print(User_File1, "minLon, -13.1" & vbCrLf)
        Print(User_File1, "maxLon, 5.1" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Mali_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Mali_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Mauritanie #########################
        FileOpen(User_File1, regionFileName13, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Mauritanie Extent" & vbCrLf)
        Print(User_File1, "minLat, 14.1" & vbCrLf)
        Print(User_File1, "maxLat, 28" & vbCrLf)
        Print(User_File1, "minLon, -17.7" & vbCrLf)
        Print(User_File1, "maxLon, -4.2" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Mauritanie_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Mauritanie_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Niger #########################
        FileOpen(User_File1, regionFileName14, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Niger Extent" & vbCrLf)
        Print(User_File1, "minLat, 11.1" & vbCrLf)
        Print(User_File1, "maxLat, 24.2" & vbCrLf)
        ' The box straddles longitude 0, with -0.7 to the west and 16.8 to the east; the minimum
        ' is still written first.
        Print(User_File1, "minLon, -0.7" & vbCrLf)
        Print(User_File1, "maxLon, 16.8" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Niger_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Niger_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Nigeria #########################
        FileOpen(User_File1, regionFileName15, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Nigeria Extent" & vbCrLf)
        Print(User_File1, "minLat, 3.9" & vbCrLf)
        Print(User_File1, "maxLat, 14.3" & vbCrLf)
        Print(User_File1, "minLon, 2.3" & vbCrLf)
        Print(User_File1, "maxLon, 15.1" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Nigeria_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Nigeria_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Senegal #########################
        FileOpen(User_File1, regionFileName16, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Senegal Extent" & vbCrLf)
        ' Senegal's box fully contains Gambie's: 12.85 to 14.05 lies inside 12.05 to 16.95, and
        ' -17.05 to -13.55 lies inside -17.85 to -11.05.
        Print(User_File1, "minLat, 12.05" & vbCrLf)
        Print(User_File1, "maxLat, 16.95" & vbCrLf)
        Print(User_File1, "minLon, -17.85" & vbCrLf)
        Print(User_File1, "maxLon, -11.05" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Senegal_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Senegal_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Sierra Leonne #########################
        FileOpen(User_File1, regionFileName17, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Sierra Leonne Extent" & vbCrLf)
        ' A square box: 10.15 - 6.75 and -10.1 - (-13.5) are both 3.4 degrees, 68 steps of 0.05
        ' each.
        Print(User_File1, "minLat, 6.75" & vbCrLf)
        Print(User_File1, "maxLat, 10.15" & vbCrLf)
        Print(User_File1, "minLon, -13.5" & vbCrLf)
        Print(User_File1, "maxLon, -10.1" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\SierraLeonne_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\SierraLeonne_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        FileClose(User_File1)

        '######################### Togo #########################
        FileOpen(User_File1, regionFileName18, OpenMode.Output)
        WRSIbj.WRSIDataFolder = ProgramApplicationDataDirectory & "data"

        Print(User_File1, "Description, Togo Extent" & vbCrLf)
        ' Togo is the last file written; its box, 5.85 to 11.4 by -0.25 to 1.9, is 111 by 43 steps
        ' of 0.05.
        Print(User_File1, "minLat, 5.85" & vbCrLf)
        Print(User_File1, "maxLat, 11.4" & vbCrLf)
        Print(User_File1, "minLon, -0.25" & vbCrLf)
        Print(User_File1, "maxLon, 1.9" & vbCrLf)
        Print(User_File1, "PixelLat, 0.05" & vbCrLf)
        Print(User_File1, "PixelLon, 0.05" & vbCrLf)
        Print(User_File1, "initialDekad, 19" & vbCrLf)
        Print(User_File1, "finalDekad, 18" & vbCrLf)

        Print(User_File1, "MaskName, " & WRSIbj.WRSIDataFolder & "\static\Togo_adm2_mask.bil" & vbCrLf)
        Print(User_File1, "defaultMapFile, " & ProgramApplicationDataDirectory & "data\maps\Togo_adm2.shp, 2, 0, 0, 0" & vbCrLf)
        Print(User_File1, "WRSIDataDir, " & WRSIbj.WRSIDataFolder & vbCrLf)
        ' Closing the final file frees User_File1 again; nothing is returned, so a caller learns
        ' of success only because no exception was raised.
        FileClose(User_File1)
    End Sub

End Module
