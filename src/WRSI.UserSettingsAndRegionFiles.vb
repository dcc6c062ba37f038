Option Strict Off
Imports System.IO
Imports System.Drawing.Imaging
Imports System.IO.Directory
Imports Microsoft.VisualBasic.FileIO
Imports System.Management

Imports System.Drawing
Imports System.Windows.Forms

Imports gisfunctions
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO.FileSystem


Partial Module WRSI


    Public Function readUploadSettings(Optional ByVal settingsFilename As String = "") As String
        If settingsFilename = "" Then settingsFilename = ProgramSettingsFilesDirectory & "GeoCLIM_uploadSettings.txt"

        If File.Exists(settingsFilename) Then
            ' ReadWrite sharing lets this read go ahead while another handle still has the file
            ' open for writing.
            Dim settingsFile As New FileStream(settingsFilename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim inf As New StreamReader(settingsFile)          'the input file

            Try
                Dim lineIN As String
                Dim LineArguments() As String
                Dim loweredArguments() As String				'Holds just the lowercase arguments, not their paired values
                Dim key As String

                ' ErrorMessage is module-wide, so it is cleared here; otherwise a message left by
                ' an earlier call would stop this file at its first line.
                ErrorMessage = ""

                lineIN = ""  'initialize the input variable
                While inf.EndOfStream = False
                    'Read each line and get the arguments
                    lineIN = inf.ReadLine
                    LineArguments = FixLineArguments(lineIN, True)

                    If ErrorMessage <> "" Then
                        inf.Close()
                        MsgBox(ErrorMessage, MsgBoxStyle.Critical)
                        Exit Function
                    End If
                    'Recast the command line into continuous lowercase for easy comparison between the program's internal keywords and those in the command line
                    loweredArguments = GetLoweredInputArray(LineArguments)

                    'parse and initialize the variables according to the command-line key word
                    key = (loweredArguments(0)).ToLower
                    ' Only the first token is matched, in lowercase; the value keeps its original
                    ' case. Unknown keys are skipped, and a repeated key keeps the last value
                    ' read.
                    If key = "uploadproducts" Then
                        ' A key with no value makes LineArguments(1) fail, which lands in the
                        ' Catch and resets the whole upload file to its defaults.
                        UpldSet.UploadProducts = LineArguments(1)
                    ElseIf key = "username" Then
                        UpldSet.Username = LineArguments(1)
                    ElseIf key = "password" Then
                        UpldSet.Password = LineArguments(1)
                    ElseIf key = "e-mail" Then
                        UpldSet.Email = LineArguments(1)
                    ElseIf key = "server" Then
                        UpldSet.Server = LineArguments(1)
                    ElseIf key = "initialdirectory" Then
                        UpldSet.InitialDirectory = LineArguments(1)
                    ElseIf key = "autouploadtime" Then
                        UpldSet.AutoUploadTime = LineArguments(1)
                    ElseIf key = "uploadgraphicsonly" Then
                        UpldSet.UploadGraphicsOnly = LineArguments(1)
                    ElseIf key = "uploadire" Then
                        UpldSet.UploadIRE = LineArguments(1)
                    ElseIf key = "uploadsos" Then
                        UpldSet.UploadSOS = LineArguments(1)
                    ElseIf key = "uploadallwrsifiles" Then
                        UpldSet.UploadAllWRSIfiles = LineArguments(1)
                    ElseIf key = "uploadwrsi" Then
                        UpldSet.UploadWRSI = LineArguments(1)
                    ElseIf key = "uploadlgp" Then
                        UpldSet.UploadLGP = LineArguments(1)
                    ElseIf key = "uploadphenology" Then
                        UpldSet.UploadPhenology = LineArguments(1)
                    ElseIf key = "uploadsosanom" Then
                        UpldSet.UploadSOSAnom = LineArguments(1)
                    ElseIf key = "uploadwrsianom" Then
                        UpldSet.UploadWRSIAnom = LineArguments(1)
                    ElseIf key = "uploadswi" Then
                        UpldSet.UploadSWI = LineArguments(1)
                    ElseIf key = "uploadpermanentwilting" Then
                        UpldSet.UploadPermanentWilting = LineArguments(1)
                    End If
                End While

                inf.Close()
                Return ErrorMessage
            Catch ex As Exception
                ' The reader is closed before the defaults are written over the same file.
                inf.Close()
                'There was an error reading the upload settings
                MsgBox("The GeoCLIM encountered an error in the upload settings file, " & _
                       "which needs to be reset.", _
                       MsgBoxStyle.Information, _
                       "Resetting Upload Profile")
                'Reset the upload settings file to the default
                WriteDefaultUploadSettingsFile()
                ' The file is read again after the defaults are written, so UpldSet is filled from
                ' the reset file.
                Call readUploadSettings()
            End Try
            inf.Close()
        Else
            'The upload settings file did not exist and was asked to be read
            'Writes the default upload settings file
            WriteDefaultUploadSettingsFile()
            ' A missing file is treated like a first run: defaults are written, then read through
            ' this same routine.
            Call readUploadSettings()
        End If

    End Function

    Sub readUserSettings(ByVal fromForm As GeoCLIMmainForm)
        'Initially sets the settings
        Dim ncid As Integer = FreeFile()

        Dim UserSettingsFName As String = ProgramSettingsFilesDirectory & "GeoCLIM_userSettings.txt"         'The first time a user runs the program, the default user settings are used until the user views the mask
        ' setup form, which will then write the user's preferences to a file.  The retained mask is specified in the UserUpdate file
        Dim mapSettingsFName As String = ProgramSettingsFilesDirectory & "GeoCLIM_mapSettings.txt"

        ' A missing user settings file is taken to mean the program has never run here.
        If Not File.Exists(UserSettingsFName) Then
            'Can assume that the program has not run before on the computer since the user settings file is not written
            If Not readRegions() Then
                'Force the user to select a region
                Dim AfrmRegionSelection As New frmRegionSelection
                AfrmRegionSelection.ForceSelection = True
                AfrmRegionSelection.ShowDialog()

                ' UserRegionSet must be filled before the defaults are written and before the map
                ' settings file below, which reads its defaultMapFile list.
                UserModelSettings.UserRegionSet = ReadARegion(AfrmRegionSelection.SelectedRegion)
                UserModelSettings.AnalysisRegion = AfrmRegionSelection.SelectedRegion

                'Write the default user settings file based on the previously read GeoCLIM_defaultRegions.txt file
                Call WriteDefaultUserSettingsFile(AfrmRegionSelection.SelectedRegion)
            End If
        End If

        'Set the user preferences for the gis tool from the user settings file
        Call refreshUserSettings(fromForm)

        'Check if the mapsettings command file has been created.  If not, write a default one based on the primary region 
        ' default mask matrix setting.  This file communicates the mask that was displayed on the GIS tool when the
        ' program was last closed
        If Not File.Exists(mapSettingsFName) Then
            ' FreeFile only returns a number unused at the moment of the call, so it is taken
            ' again just before FileOpen.
            ncid = FreeFile()
            FileOpen(ncid, mapSettingsFName, OpenMode.Output)
            ' Entries start at index 1, and only the first MapGraphics entry is stored per map
            ' file.
            For ctr = 1 To UserModelSettings.UserRegionSet.defaultMapFile.GetUpperBound(0)
                ' Each line is name, thickness, red, green, blue, with a trailing comma.
                Print(ncid, UserModelSettings.UserRegionSet.defaultMapFile(ctr).MapFileName & ", " & _
                      UserModelSettings.UserRegionSet.defaultMapFile(ctr).MapGraphics(1).LineThickness & "," & _
                      UserModelSettings.UserRegionSet.defaultMapFile(ctr).MapGraphics(1).LineRed & ", " & _
                      UserModelSettings.UserRegionSet.defaultMapFile(ctr).MapGraphics(1).LineGreen & ", " & _
                      UserModelSettings.UserRegionSet.defaultMapFile(ctr).MapGraphics(1).LineBlue & ", " & vbNewLine)
            Next ctr
            FileClose(ncid)
        End If

    End Sub

    Sub saveUserSettings()

        Dim UserSettingsFName As String = ProgramSettingsFilesDirectory & "GeoCLIM_userSettings.txt"
        Dim outf As StreamWriter = Nothing        'the output variable used to write to the user settings file

        'Write the user settings to a file
        Try
            ' FileMode.Create truncates an existing file, so every setting is rewritten on each
            ' save.
            Dim settingsFile As New FileStream(UserSettingsFName, FileMode.Create)
            outf = New StreamWriter(settingsFile)

            ' TimeInterval is read through the type, not the UserModelSettings instance.
            outf.WriteLine("TimeInterval " & UserSetting.TimeInterval)
            outf.WriteLine("UseDefaultMask " & UserModelSettings.UseDefaultMask)
            outf.WriteLine("MaskName " & Chr(34) & UserModelSettings.MaskName & Chr(34))
            outf.WriteLine("AutoDownloadDaily " & UserModelSettings.AutoDownloadDaily)
            outf.WriteLine("AutoDownloadHour " & UserModelSettings.AutoDownloadHour)
            outf.WriteLine("AnalysisRegion " & Chr(34) & UserModelSettings.AnalysisRegion & Chr(34))
            outf.WriteLine("UseUserDefinedPPTPETdatasets " & UserModelSettings.UseUserPPTPETData)
            outf.Write("InitialYear ")
            For i As Integer = 1 To UserModelSettings.InitialYears.GetUpperBound(0)
                outf.Write(UserModelSettings.InitialYears(i) & " ")
            Next
            outf.WriteLine()

            outf.Close()

        Catch ex As Exception
            If outf IsNot Nothing Then outf.Close()
            MsgBox("There was an error saving the user settings file. This file will be reset.", _
                    MsgBoxStyle.Information, "Error Saving User Settings")

            'There was an error saving the file.  Delete it
            File.Delete(UserSettingsFName)
        End Try

    End Sub

    Sub saveRegionFile(ByVal aRegionSet As RegionSet)
        'Writes a region file named aRegion.region to the regions folder 
        Dim usrFName As String = ProgramApplicationDataDirectory & "regions\" & aRegionSet.RegionName & ".region"
        Dim ncid As Integer = FreeFile()
        FileOpen(ncid, usrFName, OpenMode.Output)

        ' A description of a single comma counts as empty, and a generated one is written instead.
        If aRegionSet.RegionDescription = "," Then
            'No description provided
            Print(ncid, "Description, " & aRegionSet.RegionName & " Region Parameters" & vbNewLine)
        Else
            Print(ncid, "Description, " & aRegionSet.RegionDescription & vbNewLine)
        End If

        Print(ncid, "minLat, " & aRegionSet.minLat & vbNewLine)
        Print(ncid, "maxLat, " & aRegionSet.maxLat & vbNewLine)
        Print(ncid, "minLon, " & aRegionSet.minLon & vbNewLine)
        Print(ncid, "maxLon, " & aRegionSet.maxLon & vbNewLine)
        Print(ncid, "PixelLat, " & aRegionSet.PixelLat & vbNewLine)
        Print(ncid, "PixelLon, " & aRegionSet.PixelLon & vbNewLine)
        Print(ncid, "initialDekad, " & aRegionSet.initialDekad & vbNewLine)
        Print(ncid, "finalDekad, " & aRegionSet.finalDekad & vbNewLine)
        Print(ncid, "MaskName, " & aRegionSet.defaultMaskName & vbNewLine)
        ' These map file lines have no trailing comma, unlike those from saveAsRegionFile and the
        ' map settings file.
        For ctr = 1 To aRegionSet.defaultMapFile.GetUpperBound(0)
            Print(ncid, "defaultMapFile, " & aRegionSet.defaultMapFile(ctr).MapFileName & ", " & _
                  aRegionSet.defaultMapFile(ctr).MapGraphics(1).LineThickness & "," & _
                  aRegionSet.defaultMapFile(ctr).MapGraphics(1).LineRed & ", " & _
                  aRegionSet.defaultMapFile(ctr).MapGraphics(1).LineGreen & ", " & _
                  aRegionSet.defaultMapFile(ctr).MapGraphics(1).LineBlue & vbNewLine)
        Next ctr
        Print(ncid, "WRSIDataDir, " & aRegionSet.WRSIDataFolder & vbNewLine)

        FileClose(ncid)
    End Sub
    ''' <summary>
    ''' Writes to the full path given, and also stores the climatology, LGP, WHC and SOS colour
    ''' entries that saveRegionFile leaves out.
    ''' </summary>
    Sub saveAsRegionFile(ByVal theRegionFile As String, ByVal theRegionSet As RegionSet)
        'Writes a region file named theRegionFile.region to the regions folder 

        Dim ncid As Integer = FreeFile()
        FileOpen(ncid, theRegionFile, OpenMode.Output)

        If theRegionSet.RegionDescription = "," Then
            'No description provided
            Print(ncid, "Description, " & theRegionSet.RegionName & " Region Parameters" & vbNewLine)
        Else
            Print(ncid, "Description, " & theRegionSet.RegionDescription & vbNewLine)
        End If

        Print(ncid, "minLat, " & theRegionSet.minLat & vbNewLine)
        Print(ncid, "maxLat, " & theRegionSet.maxLat & vbNewLine)
        Print(ncid, "minLon, " & theRegionSet.minLon & vbNewLine)
        Print(ncid, "maxLon, " & theRegionSet.maxLon & vbNewLine)
        Print(ncid, "PixelLat, " & theRegionSet.PixelLat & vbNewLine)
        Print(ncid, "PixelLon, " & theRegionSet.PixelLon & vbNewLine)
        Print(ncid, "initialDekad, " & theRegionSet.initialDekad & vbNewLine)
        Print(ncid, "finalDekad, " & theRegionSet.finalDekad & vbNewLine)
        Print(ncid, "sosClimName, " & theRegionSet.sosClimName & vbNewLine)
        Print(ncid, "wrsiClimName, " & theRegionSet.wrsiClimName & vbNewLine)
        Print(ncid, "defaultLGPname, " & theRegionSet.defaultLGPname & vbNewLine)
        Print(ncid, "defaultWHCname, " & theRegionSet.defaultWHCname & vbNewLine)
        Print(ncid, "MaskName, " & theRegionSet.defaultMaskName & vbNewLine)


        Print(ncid, "defaultSOSclr, " & theRegionSet.defaultSOSclr & vbNewLine)
        For ctr = 1 To theRegionSet.defaultMapFile.GetUpperBound(0)
            Print(ncid, "defaultMapFile, " & theRegionSet.defaultMapFile(ctr).MapFileName & ", " & _
                  theRegionSet.defaultMapFile(ctr).MapGraphics(1).LineThickness & "," & _
                  theRegionSet.defaultMapFile(ctr).MapGraphics(1).LineRed & ", " & _
                  theRegionSet.defaultMapFile(ctr).MapGraphics(1).LineGreen & ", " & _
                  theRegionSet.defaultMapFile(ctr).MapGraphics(1).LineBlue & ", " & vbNewLine)
        Next ctr
        Print(ncid, "WRSIDataDir, " & theRegionSet.WRSIDataFolder & vbNewLine)

        FileClose(ncid)
    End Sub

    Function mmd2dd(ByVal amonth As Integer, ByVal adekad As Integer) As Integer
        ' Dekad of the year, 1 to 36 for months 1 to 12 and dekads 1 to 3; month 4, dekad 2 gives
        ' 3*3+2 = 11. Inputs are not range checked, so month 1 dekad 4 and month 2 dekad 1 both
        ' give 4.
        mmd2dd = (amonth - 1) * 3 + adekad
    End Function
    Function yy2yyyy(ByVal ayy As Integer) As Integer
        Dim century, scentury As Integer
        scentury = 1920
        ' Pivot year 1920 gives century 1900: two-digit years below 20 map to 2000s and the rest
        ' to 1900s, so 05 -> 2005, 19 -> 2019, 20 -> 1920, 85 -> 1985.
        century = Math.Floor((scentury / 100)) * 100
        If (ayy) < (scentury - century) Then
            yy2yyyy = ayy + century + 100
        Else
            yy2yyyy = ayy + century
        End If
    End Function
End Module
