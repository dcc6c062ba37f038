' Defines the settings and results structures used in model runs, plus a few helpers for map lists
' and rainfall-summary defaults. The helpers cover three kinds of file. AppendMap and RemoveMap
' maintain a comma-separated map settings file: one record per vector map, holding name, line
' thickness and red, green and blue values. Each of them calls initializeMaps after closing that
' file. writedefaultViewRainColourSettings writes a fresh rainfallsummaries.ini as a BEGIN/END
' keyword block. FormatRegionErrorsForDisplay only builds a message string and touches no files.
Imports System.IO
Imports System.Management
Imports System.Data.OleDb
Imports gisfunctions
Imports gisfunctions.gisTypes

Partial Module WRSI
#Region "Structures"


#Region "Structures to define variables and simplify handling of the various model run settings, sets, and results..."
    ''' <summary>
    ''' Groups the options for runs that use analog years. The analog data can be given as year
    ''' lists, per-area files, or water-balance sets in wbsets. numAnalogYears is stored apart from
    ''' the arrays, and nothing in this structure keeps it equal to their lengths.
    ''' </summary>
    Public Structure EnhancedWRSI
        Public Enabled As Boolean
        'Added Nov12,2011
        Public UseLast5Years As Boolean
        Public UseSelectedAnalogYears As Boolean
        Public UseAreaSpecificAnalogs As Boolean
        Public UseAnalogsToCalcSOS As Boolean
        Public AnalogYears() As Integer
        Public AnalogYearsString As String
        Public AreaAnalogFiles() As String
        Public wbsets() As WaterBalanceGridDataSet
        Public numAnalogYears As Integer
    End Structure

    ''' <summary>
    ''' Holds column indices and parsing options for reading a delimited station rain file and its
    ''' separate station-location file. initializeRainFileDetails uses -1 to mark the main ID,
    ''' location, altitude, year and dekad columns as absent.
    ''' </summary>
    Public Structure RainFileColumnDetails
        Public StationID_Column As Integer
        Public Longitude_Column As Integer
        Public Latitude_Column As Integer
        Public Altitude_Column As Integer
        ''' <summary>
        ''' After initializeRainFileDetails this holds elements 0 to 36, and dekads are addressed by
        ''' indices 1 to 36.
        ''' </summary>
        Public Dekad_Column() As Integer
        Public Year_Column As Integer
        Public JulianDay_Column As Integer
        Public ComboDMYdate_Column As Integer ' Column number

        Public Delimiter As String
        Public MissingVal As Integer
        Public NumHdrLines As Integer
        Public HeaderRow As Integer
        Public StationLocationFile As String
        Public StnLocnDelimiter As String
        Public StnLocnMissingVal As Integer
        Public StnLocnNumHdrLines As Integer
        Public StationLocationFileID_Column As Integer
        Public IgnoreCase As Boolean
        Public Day_Columns() As Integer
        Public Day_Column As Integer
        Public Month_Column As Integer
        Public Month_Columns() As Integer
        Public Pentad_Column As Integer
        Public Pentad_Columns() As Integer
        ''' <summary>
        ''' When station names sit in the header row, the First/Last column pair gives the column
        ''' range holding station data. The Year pair below works the same way for years laid across
        ''' columns.
        ''' </summary>
        Public StationNamesInHeaderRow As Boolean
        Public StationDataFirst_Column As Integer
        Public StationDataLast_Column As Integer
        Public YearsInHeaderRow As Boolean
        Public YearDataFirst_Column As Integer
        Public YearDataLast_Column As Integer
    End Structure
    Public Structure FileDescriptionInfo
        Public TimeInterval_ As TimeInterval
        Public CropType As String

    End Structure
    ''' <summary>
    ''' Members start at 1, so an unassigned variable of this type, which defaults to 0, matches
    ''' none of them.
    ''' </summary>
    Public Enum DailyStationDataArrangement
        DaysInCols = 1
        StnsInCols_jday = 2
        StnsInCols2_comboDMY = 3
        StnsInCols_DMY = 4
    End Enum
    ''' <summary>
    ''' Holds interpolation settings. Fields marked Shared hold one value for the whole program
    ''' rather than per instance. Changing SEARCHRADIUS, MINSTNS or another Shared default through
    ''' any variable changes it for every IREstruct. Folder, prefix, date-format and suffix fields
    ''' are per instance and come in sets for station, grid, output, RFE, climatology and
    ''' RFE-average files.
    ''' </summary>
    Public Structure IREstruct
        Public SPECIFICPROCESS As String
        Public Shared ULX As Double = -9999
        Public Shared ULY As Double = -9999
        Public Shared LRX As Double = -9999
        Public Shared LRY As Double = -9999
        Public OUTPIXELSIZE As Double
        Public OUTSAMPLEGRID As String
        Public MULTISTATIONFILE As String
        Public MULTISTATIONFILEDETAILS As RainFileColumnDetails
        Public STATIONFOLDER As String
        Public STATIONPREFIX As String
        Public STATIONDATEFORMAT As String
        Public STATIONSUFFIX As String
        Public GRIDFOLDER As String
        Public GRIDPREFIX As String
        Public GRIDDATEFORMAT As String
        Public GRIDSUFFIX As String
        Public Shared STATIONDELIMITER As String = ","
        Public DATEBRACKETfrom As DekDate
        Public DATEBRACKETto As DekDate
        Public Shared SEARCHRADIUS As Double = 3000
        Public Shared WEIGHTPOWER As Double = 2
        Public Shared MINSTNS As Integer = 3
        Public Shared MAXSTNS As Integer = 10
        Public Shared MAXRATIO As Single = 3 'this is a ratio.
        Public Shared MAXEFFECTIVEDIST As Single = 300 'this is a distance.
        Public Shared INTERPOLATIONALGORITHM As String = "idw_s"
        Public Shared INTERPOLATIONALGORITHMDEK As String = "idw_o"
        Public Shared COINTERPOLATIONTYPE As String = "ratio_and_anom"
        Public Shared EPSILON As Integer = 10
        Public Shared FUZZFACTOR As Single = 1
        Public Shared FORCEDLONGRANGEVAL As Single = 1
        Public Shared FORCEDLONGRANGEVALDEK As Single = 0.33
        Public Shared DIAGNOSTICOUTPUTS As Boolean = False
        Public Shared UNBIASMISSINGVALUEFROM As Integer = -9999
        Public Shared UNBIASMISSINGVALUETO As Integer = -9999
        Public Shared UNBIAS_AT_HIGHRESOLUTION As Boolean = False
        Public Shared UNBIASRFEBEFOREIRE As Boolean = False
        Public Shared ALLOWNEGATIVESTATIONVALUES As Boolean = False
        ''' <summary>
        ''' Together with MAXPERMISSIBLEVALUE this defaults to the full Short range, so by default
        ''' these bounds exclude no value that fits in a Short.
        ''' </summary>
        Public Shared MINPERMISSIBLEVALUE As Short = Short.MinValue
        Public Shared MAXPERMISSIBLEVALUE As Short = Short.MaxValue
        Public Shared MINCROSSVALDIST As Double = 0
        Public OUTPUTFOLDER As String
        Public OUTPUTPREFIX As String
        Public OUTPUTDATEFORMAT As String
        Public OUTPUTSUFFIX As String
        Public OUTPUTSTATSFILE As String
        Public DATE_ As DekDate
        Public STATION As String
        Public GRID As String
        Public OUTPUT As String
        Public MISSINGVALUEFROM As Integer
        Public MISSINGVALUETO As Integer
        Public RFEFOLDER As String
        Public RFEPREFIX As String
        Public RFEDATEFORMAT As String
        Public RFESUFFIX As String
        Public RAINCLIMFOLDER As String
        Public RAINCLIMPREFIX As String
        Public RAINCLIMDATEFORMAT As String
        Public RAINCLIMSUFFIX As String
        Public RFEAVGFOLDER As String
        Public RFEAVGPREFIX As String
        Public RFEAVGDATEFORMAT As String
        Public RFEAVGSUFFIX As String
        Public IRE_DAY As Boolean
        Public IRE_PENTAD As Boolean
        Public IRE_DEKAD As Boolean
        Public IRE_MONTH As Boolean
        Public IRE_MONTHTODEKAD As Boolean
        Public IRE_MONTHGRIDTODEKAD As Boolean
    End Structure

    ''' <summary>
    ''' Holds the per-pixel state and results of one water-balance run. Byte grids can only store 0
    ''' to 255, while water amounts and fractions use Single. ppt_cube and pet_cube are
    ''' two-dimensional Short arrays, paired with the pptIsAnnual and petIsAnnual flag arrays.
    ''' </summary>
    Public Structure WaterBalanceGridDataSet

#Region "Grid Variables"
        Public lgp_grid() As Byte
        Public whc_grid() As Byte
        Public mask_grid() As Byte
        Public sosclim_grid() As Byte   'A climatological startofseason grid
        Public sos_grid() As Byte
        Public eos_grid() As Byte
        Public wrsi_grid() As Byte
        Public fracseason_grid() As Single
        Public percentSeason_grid() As Byte
        Public swat_grid() As Single
        Public top15cm_swat_grid() As Single   ' Added for maizemodel
        Public set_grid() As Single 'single
        Public swi_grid() As Single 'single
        Public swr_grid() As Single 'single
        Public ppt_cube(,) As Short ' a two d array
        Public pet_cube(,) As Short ' a two d array
        Public pptIsAnnual() As Boolean
        Public petIsAnnual() As Boolean
        Public wilting1_grid() As Byte
        Public wilting2_grid() As Byte
        Public sosanom_grid() As Byte
        Public sos_anom_combined_grid() As Byte
        Public wrsiclim_grid() As Byte
        Public wrsianom_grid() As Byte
        Public wrsianomprev_grid() As Byte   ' Added for AWSIS (for displaying climotological average if no current data)
        Public IsPermWilted_grid() As Byte
        Public PermWiltDate_grid() As Byte

        Public maxSurplusWater() As Single 'added nov29
        Public maxWaterDeficit() As Single 'added nov29
        Public totalWaterDeficit() As Single 'added nov29
        Public totalSurplusWater() As Single 'added nov29
        Public totalAETinitial() As Single   'Added Nov12,2011
        Public totalWRinitial() As Single    'Added Nov12,2011
        Public totalAETveg() As Single ' added nov18,2011
        Public totalWRveg() As Single ' added nov18,2011
        Public totalAETflower() As Single ' added nov18,2011
        Public totalWRflower() As Single  ' added nov18,2011
        Public totalAETripe() As Single ' added nov18,2011
        Public totalWRripe() As Single ' added nov18,2011

        Public totalSurplusWaterInitial() As Single
        Public totalWaterDeficitInitial() As Single
        Public totalSurplusWaterVeg() As Single
        Public totalWaterDeficitVeg() As Single
        Public totalSurplusWaterFlower() As Single
        Public totalWaterDeficitFlower() As Single
        Public totalSurplusWaterRipe() As Single
        Public totalWaterDeficitRipe() As Single

        'TEMPORARY variables to hold (yesterday's AET and WR
        Public et1_grid() As Single
        Public wr1_grid() As Single
        Public wrsi1dek_grid() As Byte
        Public wrsi3deks_grid() As Byte
        Public wrsi6deks_grid() As Byte

        Public partialWRSI_initial() As Byte   ' Added for AWSIS
        Public partialWRSI_veg() As Byte   ' Added for AWSIS
        Public partialWRSI_flower() As Byte   ' Added for AWSIS
        Public partialWRSI_ripe() As Byte   ' Added for AWSIS

        'Added to track the length of the flowering period (dekads)
        Public FloweringL_grid() As Byte
        Public wrsiphoto_grid() As Byte

        'The date that the files run to (or later)
        Public lastCurrentPET_dekad As Integer
        Public lastCurrentPET_pentad As Integer
        Public lastCurrentPET_year As Integer

        'The date that the files run to (or later)  
        Public lastCurrentPPT_dekad As Integer
        Public lastCurrentPPT_pentad As Integer
        Public lastCurrentPPT_year As Integer

        Public thisDekad As DekDate
        Public thisPentad As PentadDate
        Public StartDekad As DekDate
        Public EndDekad As DekDate
        Public StartPentad As PentadDate
        Public EndPentad As PentadDate
        Public CurrentDekad As DekDate
        Public CurrentPentad As PentadDate
        Public IsDekadalRun As Boolean
        Public IsPentadalRun As Boolean
        Public AllPETdataAreCurrent As Boolean
        Public AllPPTdataAreCurrent As Boolean
        Public aRegionSet As RegionSet
#End Region

    End Structure

#End Region

#End Region
    ''' <summary>
    ''' Resets the caller's structure in place, because it is passed ByRef. ReDim gives 37 elements.
    ''' The loop sets elements 1 to 36 to -1, so element 0 stays 0. The five scalar columns are
    ''' assigned -1 on every pass, which ends the same as setting them once. The JulianDay, Day,
    ''' Month, Pentad and other fields keep whatever values they already had.
    ''' </summary>
    Public Sub initializeRainFileDetails(ByRef rainfiledetails As WRSI.RainFileColumnDetails)
        ReDim rainfiledetails.Dekad_Column(36)
        For i = 1 To 36
            rainfiledetails.Dekad_Column(i) = -1
            rainfiledetails.Altitude_Column = -1
            rainfiledetails.Latitude_Column = -1
            rainfiledetails.Longitude_Column = -1
            rainfiledetails.StationID_Column = -1
            rainfiledetails.Year_Column = -1
        Next
    End Sub


    ''' <summary>
    ''' Adds one record to the end of the map settings file. If the file does not exist the sub
    ''' returns without creating it, and initializeMaps is not called.
    ''' </summary>
    Public Sub AppendMap(ByVal MapFileToAdd As VectorMapSet, Optional ByVal mapSettingsFile As String = "")
        ' Plain concatenation, so ProgramSettingsFilesDirectory must already end with a path
        ' separator.
        If mapSettingsFile = "" Then mapSettingsFile = ProgramSettingsFilesDirectory & "GeoCLIM_mapSettings.txt"
        If Not File.Exists(mapSettingsFile) Then
            Exit Sub
        End If
        Dim fileNum2set As Integer
        fileNum2set = FreeFile()
        FileOpen(fileNum2set, mapSettingsFile, OpenMode.Append)
        ' Only MapGraphics(1) is written. Print adds no line ending, so the explicit vbCrLf ends
        ' the record, after a trailing comma. Example record: roads.shp,2,255,0,0,
        Print(fileNum2set, MapFileToAdd.MapFileName & "," & MapFileToAdd.MapGraphics(1).LineThickness & "," & MapFileToAdd.MapGraphics(1).LineRed & "," & MapFileToAdd.MapGraphics(1).LineGreen & "," & MapFileToAdd.MapGraphics(1).LineBlue & "," & vbCrLf)
        ' FileClose takes a list of file numbers, so a one-element array closes only this file.
        Dim tmparray(0) As Integer
        tmparray(0) = fileNum2set
        FileClose(tmparray)
        initializeMaps()
    End Sub
    ''' <summary>
    ''' Rebuilds the whole settings file from the in-memory userMaps list rather than reading the
    ''' file back. OpenMode.Output truncates the file first. Every entry whose name matches,
    ''' ignoring case, is left out, and numMaps drops by one for each one skipped. If nothing
    ''' matches, the same records are simply rewritten. If the file is missing, nothing changes,
    ''' including numMaps.
    ''' </summary>
    Public Sub RemoveMap(ByVal MapFileToRemove As VectorMapSet, Optional ByVal mapSettingsFile As String = "")

        If mapSettingsFile = "" Then mapSettingsFile = ProgramSettingsFilesDirectory & "GeoCLIM_mapSettings.txt"
        If Not File.Exists(mapSettingsFile) Then
            Exit Sub
        End If
        Dim fileNum2set, i As Integer
        fileNum2set = FreeFile()
        FileOpen(fileNum2set, mapSettingsFile, OpenMode.Output)
        ' The For bound is evaluated once, so decrementing numMaps inside the loop does not
        ' shorten it. Example: with 5 maps and one match, entries 1 to 5 are all visited, 4 are
        ' written, and numMaps ends at 4.
        For i = 1 To numMaps
            If Not MapFileToRemove.MapFileName.ToLower = userMaps(i).MapFileName.ToLower Then
                Print(fileNum2set, userMaps(i).MapFileName & "," & userMaps(i).MapGraphics(1).LineThickness & "," & userMaps(i).MapGraphics(1).LineRed & "," & userMaps(i).MapGraphics(1).LineGreen & "," & userMaps(i).MapGraphics(1).LineBlue & "," & vbCrLf)
            Else
                numMaps = numMaps - 1
            End If

        Next
        Dim tmparray(0) As Integer
        tmparray(0) = fileNum2set
        FileClose(tmparray)
        initializeMaps()
    End Sub
    ''' <summary>
    ''' Builds a single message with one line per error, between a heading and a closing
    ''' instruction. An empty array, with upper bound -1, gives just the heading and the
    ''' instruction. Passing Nothing makes GetUpperBound throw.
    ''' </summary>
    Public Function FormatRegionErrorsForDisplay(ByVal theRegionName As String, ByVal errors() As String) As String
        Dim theMessage As String
        theMessage = "The region '" & theRegionName & "' has errors and will not be loaded:" & vbCrLf
        For i = 0 To errors.GetUpperBound(0)
            theMessage &= errors(i) & vbCrLf  'write the lines
        Next
        theMessage &= "Please Edit this region file (File > Edit > Region) and select new region boundaries, or change the relevant files."
        Return theMessage
    End Function

    ''' <summary>
    ''' Overwrites rainfallsummaries.ini with defaults, because FileMode.Create replaces any
    ''' existing file. Boolean values are written by concatenation as True or False. As a Function
    ''' with no Return, it gives callers Nothing.
    ''' </summary>
    Public Function writedefaultViewRainColourSettings()
        Dim ProgramApplicationDataSettingFile As String
        Dim writer As StreamWriter
        Dim fs As FileStream
        Dim tmpdekad As DekDate
        ProgramApplicationDataSettingFile = ProgramApplicationDataDirectory & "rainfallsummaries.ini"
        fs = New FileStream(ProgramApplicationDataSettingFile, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
        writer = New StreamWriter(fs)
        writer.WriteLine("BEGIN RAINFALLSUMMARIES")
        writer.WriteLine("  REGION " & UserModelSettings.AnalysisRegion)
        ' Uses element 0 of the region's default map list, unlike the map helpers, which read
        ' MapGraphics(1).
        writer.WriteLine("  VECTORMAP " & String.Format("{0} {1}", True, UserModelSettings.UserRegionSet.defaultMapFile(0).MapFileName))
        writer.WriteLine("  OUTPUTFOLDER " & String.Format("{0} {1}", True, Settings4Outputs.OutputFolder))
        ' Writes the key followed by a space and no value, giving an empty default prefix.
        writer.WriteLine("  OUTPUTPREFIX " & String.Format("{0}", ""))
        writer.WriteLine("  MASKFILE " & String.Format("{0} {1}", True, UserModelSettings.MaskName))
        writer.WriteLine("  VIEWTOTAL " & True)
        writer.WriteLine("  VIEWAVERAGE " & False)
        writer.WriteLine("  VIEWPCTAVG " & False)
        writer.WriteLine("  VIEWDAILY " & False)
        writer.WriteLine("  MAXPCT " & 5000)
        writer.WriteLine("  VIEWDIFFAVG " & False)
        writer.WriteLine("  SETFROMSTARTOFSEASON " & False)
        ' The start fields come from today's system date, passed through DMY2JulianDate, then
        ' Jdaytodekad with this year's leap-year flag, then EK2YMK. The result therefore changes
        ' with the day the defaults are written.
        tmpdekad = EK2YMK(Jdaytodekad(DMY2JulianDate(MakeDayDate(Now.Day, Now.Month, Now.Year)), IsLeapYear(Now.Year)), Now.Year)
        writer.WriteLine("  STARTDEKAD " & tmpdekad.Dekad)
        writer.WriteLine("  STARTMONTH " & tmpdekad.Month)
        writer.WriteLine("  STARTYEAR " & tmpdekad.Year)
        ' The two limits, 3 and 9, are written alongside three tiers of total and difference
        ' colour tables below, labelled few, medium and large.
        writer.WriteLine("  FEWNUMDEKADSMAX " & 3)
        writer.WriteLine("  MEDIUMNUMDEKADSMAX " & 9)

        ' Each path is wrapped in double quotes so the folder may contain spaces.
        ' ProgramApplicationDataDirectory must end with a separator for the colors subfolder to
        ' join correctly.
        writer.WriteLine("  PCTAVGCOLORTABLE " & """" & ProgramApplicationDataDirectory & "colors\pctavg_green.clr" & """")
        writer.WriteLine("  FEWNUMDEKADSTOTALCOLORTABLE " & """" & ProgramApplicationDataDirectory & "colors\DRFE.CLR" & """")
        writer.WriteLine("  FEWNUMDEKADSDIFFCOLORTABLE " & """" & ProgramApplicationDataDirectory & "colors\RFEDIFF.CLR" & """")

        writer.WriteLine("  MEDIUMNUMDEKADSTOTALCOLORTABLE " & """" & ProgramApplicationDataDirectory & "colors\DRFE_HIGH.CLR" & """")
        writer.WriteLine("  MEDIUMNUMDEKADSDIFFCOLORTABLE " & """" & ProgramApplicationDataDirectory & "colors\RFEDIFF_HIGH.CLR" & """")

        writer.WriteLine("  LARGENUMDEKADSTOTALCOLORTABLE " & """" & ProgramApplicationDataDirectory & "colors\DRFE_VHIGH.CLR" & """")
        writer.WriteLine("  LARGENUMDEKADSDIFFCOLORTABLE " & """" & ProgramApplicationDataDirectory & "colors\RFEDIFF_VHIGH.CLR" & """")

        writer.WriteLine("END RAINFALLSUMMARIES")
        ' Closing the StreamWriter flushes it and also closes the FileStream it wraps. Without
        ' this close, buffered lines may never reach the file.
        writer.Close()
    End Function

End Module
